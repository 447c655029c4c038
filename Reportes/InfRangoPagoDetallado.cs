/*
 * Wraps the embedded Crystal Reports layout InfRangoPagoDetallado.rpt in a strongly typed report
 * class, and pairs it with a cache component that builds instances of that class. The report class
 * names its embedded resource through overrides that cannot be changed, and the base ReportClass
 * uses that name to load the layout from the assembly. Ten section properties return sections by
 * fixed position in ReportDefinition.Sections. The cache component implements ICachedReport with
 * fixed answers. Each call to its CreateReport builds a new report and hands it this component's
 * Site.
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
	/// Summary description for InfRangoPagoDetallado.
	/// </summary>
	public class InfRangoPagoDetallado : ReportClass
	{
		/// <summary>
		/// The body is empty because loading the layout is left to ReportClass, which finds it
		/// through the resource-name overrides below.
		/// </summary>
		public InfRangoPagoDetallado()
		{
		}

        public override string ResourceName
        {
            get
            {
                // This must match the file name of the .rpt embedded in the assembly. The setter
                // drops any value assigned to it, so the name stays constant.
                return "InfRangoPagoDetallado.rpt";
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
                // This is the manifest resource name, qualified by namespace. If the .rpt moves or
                // the default namespace changes, this string must change to match or loading
                // fails.
                return "Reportes.InfRangoPagoDetallado.rpt";
            }
            set
            {
                // do nothing
            }
        }

		/// <summary>
		/// Section properties map by position, not by the number in their names. For example,
		/// Section6 is index 2 and Section3 is index 5. Reordering sections in the .rpt changes
		/// what each property returns. The attributes keep these properties out of the property
		/// grid and out of designer-generated code.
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
		public CrystalDecisions.CrystalReports.Engine.Section Section6
		{
			get
			{
				return this.ReportDefinition.Sections[2];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section7
		{
			get
			{
				return this.ReportDefinition.Sections[3];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section8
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
		public CrystalDecisions.CrystalReports.Engine.Section Section10
		{
			get
			{
				return this.ReportDefinition.Sections[7];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section4
		{
			get
			{
				return this.ReportDefinition.Sections[8];
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section5
		{
			get
			{
				// Index 9 is the highest used here, so every property resolves only if the layout
				// has at least ten sections.
				return this.ReportDefinition.Sections[9];
			}
		}
	}

	/// <summary>
	/// Summary description for CachedInfRangoPagoDetallado.
	/// </summary>
	[ToolboxBitmap(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
	public class CachedInfRangoPagoDetallado : Component, ICachedReport
	{
		public CachedInfRangoPagoDetallado()
		{
		}

		/// <summary>
		/// Always true. The empty setter means assigning false has no effect.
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
				// Always false, whatever is assigned.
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
				// The timeout comes from the library's default constant rather than a value
				// specific to this report.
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
			InfRangoPagoDetallado rptObj = new InfRangoPagoDetallado();

			// Copying Site gives the new report the same container as this component. If this
			// component has no Site, the report gets none either.
			rptObj.Site = this.Site;
			return rptObj;
		}

		public virtual string GetCustomizedCacheKey(RequestContext request)
		{
			// The request is never read, and null is returned for every call.
			String key = null;

			return key;
		}
	}

}
