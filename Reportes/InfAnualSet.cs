using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	/// <summary>
	/// Typed wrapper over the InfAnualSet.rpt layout; the screens only give it data (SetDataSource),
	/// show it or print it, and name none of its sections.
	/// </summary>
	public class InfAnualSet : ReportClass
	{
		public override string ResourceName
		{
			get { return "InfAnualSet.rpt"; }
			set { }
		}

		public override string FullResourceName
		{
			get { return "Reportes.InfAnualSet.rpt"; }
			set { }
		}
	}
}
