/*
 * Binds the embedded Crystal Reports layout infExtractoProveedoresMirara.rpt to a strongly typed
 * report class, and adds a cache component that produces instances of it. The report's resource
 * names are fixed strings behind setters that ignore input, and ReportClass uses them to load the
 * layout from the assembly. Twelve properties expose the layout's sections by fixed position. The
 * cache component answers the ICachedReport settings with constants, and CreateReport builds a new
 * report each time, sharing this component's Site.
 */
using System;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Drawing;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Windows.Forms;


namespace Reportes
{
	/// <summary>
	/// Summary description for infExtractoProveedoresMirara.
	/// </summary>
	public class infExtractoProveedoresMirara : ReportClass
	{
		/// <summary>
		/// The constructor is empty because the layout is loaded by ReportClass from the resource
		/// named below.
		/// </summary>
		public infExtractoProveedoresMirara()
		{
		}

        public override string ResourceName
        {
            get
            {
                // This name must match the embedded .rpt file. Assignments are ignored, so the
                // value cannot be changed at runtime.
                return "infExtractoProveedoresMirara.rpt";
            }
            set
            {
                // do nothing
            }
        }

        public override bool NewGenerator
        {
            get
            {
                // The setter is empty, so this always returns true.
                return true;
            }
            set
            {
                // do nothing
            }
        }

        public override string FullResourceName
        {
            get
            {
                // This is the full manifest name, with the "Reportes." prefix. It must equal the
                // resource's real name in the compiled assembly.
                return "Reportes.infExtractoProveedoresMirara.rpt";
            }
            set
            {
                // do nothing
            }
        }

		/// <summary>
		/// Each section property reads one position in ReportDefinition.Sections, whatever number
		/// appears in its name. For example, Section12 returns index 2 and Section15 returns index
		/// 8. Adding or reordering sections in the .rpt shifts which section each property returns.
		/// The attributes keep these properties away from the property grid and from serialization.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section1
		{
			get
			{
				return this.ReportDefinition.Sections[0];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section2
		{
			get
			{
				return this.ReportDefinition.Sections[1];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section12
		{
			get
			{
				return this.ReportDefinition.Sections[2];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section10
		{
			get
			{
				return this.ReportDefinition.Sections[3];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section6
		{
			get
			{
				return this.ReportDefinition.Sections[4];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section3
		{
			get
			{
				return this.ReportDefinition.Sections[5];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section9
		{
			get
			{
				return this.ReportDefinition.Sections[6];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section7
		{
			get
			{
				return this.ReportDefinition.Sections[7];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section15
		{
			get
			{
				return this.ReportDefinition.Sections[8];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section13
		{
			get
			{
				return this.ReportDefinition.Sections[9];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section4
		{
			get
			{
				// The getters reach index 11, so the layout must contain at least twelve sections.
				return this.ReportDefinition.Sections[10];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section5
		{
			get
			{
				return this.ReportDefinition.Sections[11];
			}
		}
	}

	/// <summary>
	/// Summary description for CachedinfExtractoProveedoresMirara.
	/// </summary>
	[ToolboxBitmap(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
	public class CachedinfExtractoProveedoresMirara : Component, ICachedReport
	{
		public CachedinfExtractoProveedoresMirara()
		{
		}

		/// <summary>
		/// This returns true unconditionally, and assignments are discarded.
		/// </summary>
		public virtual bool IsCacheable
		{
			get
			{
				return true;
			}
			set
			{
				// do nothing
			}
		}

		public virtual bool ShareDBLogonInfo
		{
			get
			{
				// This returns false unconditionally.
				return false;
			}
			set
			{
				// do nothing
			}
		}

		public virtual TimeSpan CacheTimeOut
		{
			get
			{
				// The timeout is the library's default constant, and it cannot be overridden
				// through the setter.
				return CachedReportConstants.DEFAULT_TIMEOUT;
			}
			set
			{
				// do nothing
			}
		}

		public virtual ReportDocument CreateReport()
		{
			// create a report source based on the type of this cache object
			infExtractoProveedoresMirara rptObj = new infExtractoProveedoresMirara();

			// The report is given this component's Site so it sits in the same container. If Site
			// is null, the report's Site is null too.
			rptObj.Site = this.Site;
			return rptObj;
		}

		public virtual string GetCustomizedCacheKey(RequestContext request)
		{
			// The argument goes unused, and every call gets null.
			String key = null;

			return key;
		}
	}

}
