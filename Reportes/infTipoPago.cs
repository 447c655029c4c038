/*
 * Wraps the embedded infTipoPago.rpt layout as a typed Crystal Reports document and pairs it with
 * a component that the Crystal report-source caching layer uses to build that document. The report
 * class gives the engine its resource names and exposes its five sections by position. The
 * companion class builds a new report on each CreateReport call and passes its own Site to it. Its
 * caching settings are fixed, and their setters ignore any value assigned.
 */
using System.Drawing;
using System;
using System.ComponentModel;
using CrystalDecisions.Shared;
using CrystalDecisions.ReportSource;
using CrystalDecisions.CrystalReports.Engine;
namespace Reportes
{
	public class infTipoPago : CrystalDecisions.CrystalReports.Engine.ReportClass
	{
		public infTipoPago()
		{
		}
		public override string ResourceName
		{
			get
			{
				// ResourceName and FullResourceName must both name the same embedded .rpt file for
				// the engine to find the layout. The empty setter discards writes, so the name
				// cannot be redirected at run time.
				return "infTipoPago.rpt";
			}
			set
			{
				// Do nothing
			}
		}
		
		public override bool NewGenerator
		{
			get
			{
				return true;
			}
			set
			{
				// Do nothing
			}
		}
		
		public override string FullResourceName
		{
			get
			{
				return "Reportes.infTipoPago.rpt";
			}
			set
			{
				// Do nothing
			}
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section1
		{
			get
			{
				// Each SectionN getter reads ReportDefinition.Sections by zero-based position,
				// from Section1 at index 0 to Section5 at index 4. If the sections in the .rpt
				// layout are reordered, these properties return different sections.
				return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[0];
			}
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section2
		{
			get
			{
				return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[1];
			}
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section3
		{
			get
			{
				return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[2];
			}
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section4
		{
			get
			{
				return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[3];
			}
		}
		
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section5
		{
			get
			{
				return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[4];
			}
		}
	}
	[ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
	public class CachedinfTipoPago : Component, ICachedReport
	{
		public CachedinfTipoPago()
		{
		}
		
		public virtual bool IsCacheable
		{
			get
			{
				return true;
			}
			set
			{
			}
		}
		
		public virtual bool ShareDBLogonInfo
		{
			get
			{
				return false;
			}
			set
			{
			}
		}
		
		public virtual System.TimeSpan CacheTimeOut
		{
			get
			{
				return CachedReportConstants.DEFAULT_TIMEOUT;
			}
			set
			{
			}
		}
		
		public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport()
		{
			// Each call builds a new report instance instead of reusing one. The report gets this
			// component's Site, which is null when the component has not been sited.
			infTipoPago rpt = new infTipoPago();
			rpt.Site = this.Site;
			return rpt;
		}
		
		public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request)
		{
			string key = null;
			return key;
		}
	}
}
