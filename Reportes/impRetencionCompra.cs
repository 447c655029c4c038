using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	/// <summary>
	/// Typed wrapper over the impRetencionCompra.rpt layout; the screens only give it data (SetDataSource),
	/// show it or print it, and name none of its sections.
	/// </summary>
	public class impRetencionCompra : ReportClass
	{
		public override string ResourceName
		{
			get { return "impRetencionCompra.rpt"; }
			set { }
		}

		public override string FullResourceName
		{
			get { return "Reportes.impRetencionCompra.rpt"; }
			set { }
		}
	}
}
