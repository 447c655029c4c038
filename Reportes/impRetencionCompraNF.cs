using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	/// <summary>
	/// Typed wrapper over the impRetencionCompraNF.rpt layout; the screens only give it data (SetDataSource),
	/// show it or print it, and name none of its sections.
	/// </summary>
	public class impRetencionCompraNF : ReportClass
	{
		public override string ResourceName
		{
			get { return "impRetencionCompraNF.rpt"; }
			set { }
		}

		public override string FullResourceName
		{
			get { return "Reportes.impRetencionCompraNF.rpt"; }
			set { }
		}
	}
}
