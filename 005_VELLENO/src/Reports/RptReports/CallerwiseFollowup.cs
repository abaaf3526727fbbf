/*
 * Wraps the embedded Crystal Reports file CallerwiseFollowup.rpt as a typed report class, exposing
 * its first five sections and its FromDate, todate and caller parameters by fixed index.
 * CachedCallerwiseFollowup implements ICachedReport so the report can be kept in the Crystal
 * Reports cache, building a new CallerwiseFollowup for each CreateReport call and passing on the
 * component's Site.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using CrystalDecisions.ReportSource;

namespace VELLENO.Reports.RptReports
{
	public class CallerwiseFollowup : CrystalDecisions.CrystalReports.Engine.ReportClass
	{
		public CallerwiseFollowup()
		{
		}

		/// <summary>
		/// Resource names are fixed values; the setters discard whatever is assigned.
		/// </summary>
		public override string ResourceName
		{
			get
			{
				return "CallerwiseFollowup.rpt";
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
				// Namespace-qualified name under which the embedded .rpt resource is looked up.
				return "VELLENO.Reports.RptReports.CallerwiseFollowup.rpt";
			}
			set
			{
				// Do nothing
			}
		}
		
		#region 報表實體
		/// <summary>
		/// Section accessors index ReportDefinition.Sections by position, so they depend on the
		/// .rpt having at least five sections in this order.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section1
		{
			get
			{
				Section section = this.ReportDefinition.Sections[0];
				return section;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section2
		{
			get
			{
				Section section = this.ReportDefinition.Sections[1];
				return section;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section3
		{
			get
			{
				Section section = this.ReportDefinition.Sections[2];
				return section;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section4
		{
			get
			{
				Section section = this.ReportDefinition.Sections[3];
				return section;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.CrystalReports.Engine.Section Section5
		{
			get
			{
				Section section = this.ReportDefinition.Sections[4];
				return section;
			}
		}
		
		#endregion
		
		#region 參數實體
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.Shared.IParameterField Parameter_FromDate
		{
			get
			{
				// Parameters are read by position: index 0 is FromDate, 1 is todate and 2 is
				// caller; reordering them in the .rpt changes what these properties return.
				CrystalDecisions.Shared.IParameterField ipf = this.DataDefinition.ParameterFields[0];
				return ipf;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.Shared.IParameterField Parameter_todate
		{
			get
			{
				CrystalDecisions.Shared.IParameterField ipf = this.DataDefinition.ParameterFields[1];
				return ipf;
			}
		}
		
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public CrystalDecisions.Shared.IParameterField Parameter_caller
		{
			get
			{
				CrystalDecisions.Shared.IParameterField ipf = this.DataDefinition.ParameterFields[2];
				return ipf;
			}
		}
		
		#endregion
		
	}
    
    [ToolboxBitmap(typeof(ExportOptions), "report.bmp")]
	public class CachedCallerwiseFollowup : Component, ICachedReport
	{
		public CachedCallerwiseFollowup()
		{
		}

        /// <summary>
        /// IsCacheable always reports true and ShareDBLogonInfo false; their setters ignore input.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable
		{
			get
			{
				return true;
			}
			set
			{}
		}

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShareDBLogonInfo
		{
			get
			{
				return false;
			}
			set
			{}
		}

		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual TimeSpan CacheTimeOut
		{
			get
			{
                // Uses the library's default cache timeout constant.
                return CachedReportConstants.DEFAULT_TIMEOUT;
			}
			set
			{}
		}

		public virtual ReportDocument CreateReport()
		{
			// Each call builds a new report instance and copies this component's Site onto it.
			CallerwiseFollowup rpt = new CallerwiseFollowup();
			rpt.Site = this.Site;
			return rpt;
		}
		
		public virtual string GetCustomizedCacheKey(RequestContext request)
		{
			// Returns null, so no customized cache key is supplied.
			string key = null;
			return key;
		}
	}
}
