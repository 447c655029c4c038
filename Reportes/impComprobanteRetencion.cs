using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	/// <summary>
	/// Typed wrapper over the impComprobanteRetencion.rpt layout; the screens only give it data (SetDataSource),
	/// show it or print it, and name none of its sections.
	/// </summary>
	public class impComprobanteRetencion : ReportClass
	{
		public override string ResourceName
		{
			get { return "impComprobanteRetencion.rpt"; }
			set { }
		}

		public override string FullResourceName
		{
			get { return "Reportes.impComprobanteRetencion.rpt"; }
			set { }
		}
	}
}
