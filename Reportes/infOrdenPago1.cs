using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	/// <summary>
	/// Typed wrapper over the infOrdenPago1.rpt layout; the screens only give it data (SetDataSource),
	/// show it or print it, and name none of its sections.
	/// </summary>
	public class infOrdenPago1 : ReportClass
	{
		public override string ResourceName
		{
			get { return "infOrdenPago1.rpt"; }
			set { }
		}

		public override string FullResourceName
		{
			get { return "Reportes.infOrdenPago1.rpt"; }
			set { }
		}
	}
}
