using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	/// <summary>
	/// Typed wrapper over the impRetencion.rpt layout; the screens only give it data (SetDataSource),
	/// show it or print it, and name none of its sections.
	/// </summary>
	public class impRetencion : ReportClass
	{
		public override string ResourceName
		{
			get { return "impRetencion.rpt"; }
			set { }
		}

		public override string FullResourceName
		{
			get { return "Reportes.impRetencion.rpt"; }
			set { }
		}
	}
}
