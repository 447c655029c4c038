using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	/// <summary>
	/// Typed wrapper over the infRetencionCompra.rpt layout; the screens only give it data (SetDataSource),
	/// show it or print it, and name none of its sections.
	/// </summary>
	public class infRetencionCompra : ReportClass
	{
		public override string ResourceName
		{
			get { return "infRetencionCompra.rpt"; }
			set { }
		}

		public override string FullResourceName
		{
			get { return "Reportes.infRetencionCompra.rpt"; }
			set { }
		}
	}
}
