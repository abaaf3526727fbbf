/*
 * Strongly typed Crystal Reports wrapper for the embedded installmentSchedule.rpt, together with a
 * component that creates it for report caching. The report class finds its layout through the
 * resource name in FullResourceName and reaches five sections and four parameters by fixed index.
 * Because of that, each property name is only as accurate as the section and parameter order
 * inside the .rpt. The cached class creates a fresh report on each CreateReport call, and its
 * cache settings are constants.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;
using CrystalDecisions.ReportSource;


namespace VELLENO.Reports.RptReports {
  /// <summary>
  /// Setters on ResourceName, NewGenerator and FullResourceName discard their values, so these stay
  /// fixed for every instance.
  /// </summary>
  public class installmentSchedule : CrystalDecisions.CrystalReports.Engine.ReportClass
  {
    public installmentSchedule()
    {
    }
  
    public override string ResourceName
    {
      get
      {
        return "installmentSchedule.rpt";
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
  
    /// <summary>
    /// Names the embedded resource, namespace included, that this report's layout is loaded from.
    /// </summary>
    public override string FullResourceName
    {
      get
      {
                return "VELLENO.Reports.RptReports.installmentSchedule.rpt";
      }
      set
      {
        // do nothing
      }
    }
  
    /// <summary>
    /// Section1 through Section5 return Sections[0] through Sections[4] by position in the report
    /// definition.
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
    public CrystalDecisions.CrystalReports.Engine.Section Section3
    {
      get
      {
        return this.ReportDefinition.Sections[2];
      }
    }
  
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public CrystalDecisions.CrystalReports.Engine.Section Section4
    {
      get
      {
        return this.ReportDefinition.Sections[3];
      }
    }
  
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public CrystalDecisions.CrystalReports.Engine.Section Section5
    {
      get
      {
        return this.ReportDefinition.Sections[4];
      }
    }
  
    /// <summary>
    /// The four parameter properties map by position: StudName to ParameterFields[0], TotalAmount
    /// to [1], PaidAmount to [2] and RemainingAmount to [3]. Adding or reordering parameters in the
    /// .rpt shifts these mappings.
    /// </summary>
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public CrystalDecisions.Shared.IParameterField Parameter_StudName
    {
      get
      {
        return this.DataDefinition.ParameterFields[0];
      }
    }
  
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public CrystalDecisions.Shared.IParameterField Parameter_TotalAmount
    {
      get
      {
        return this.DataDefinition.ParameterFields[1];
      }
    }
  
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public CrystalDecisions.Shared.IParameterField Parameter_PaidAmount
    {
      get
      {
        return this.DataDefinition.ParameterFields[2];
      }
    }
  
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public CrystalDecisions.Shared.IParameterField Parameter_RemainingAmount
    {
      get
      {
        return this.DataDefinition.ParameterFields[3];
      }
    }
  }

  /// <summary>
  /// Factory used when the report is cached. It reports itself as always cacheable, never shares
  /// database logon info, uses the library's default cache timeout, and ignores every assignment to
  /// these properties.
  /// </summary>
  [ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions),"report.bmp")]
  public class CachedinstallmentSchedule : Component, ICachedReport
  {
    public CachedinstallmentSchedule()
    {
    }
    
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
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
    
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual bool ShareDBLogonInfo
    {
      get
      {
        return false;
      }
      set
      {
        // do nothing
      }
    }
    
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public virtual TimeSpan CacheTimeOut
    {
      get
      {
        return CachedReportConstants.DEFAULT_TIMEOUT;
      }
      set
      {
        // do nothing
      }
    }
    
    public virtual ReportDocument CreateReport()
    {
      // A new report is created for each call, and this component's Site is passed on to it.
      installmentSchedule rpt = new installmentSchedule();
      rpt.Site = this.Site;
      return rpt;
    } 
    
    /// <summary>
    /// Always returns null, so no request-specific cache key is supplied.
    /// </summary>
    public virtual string GetCustomizedCacheKey(RequestContext request)
    {
      string key = null;

      return key;
    } 
    }
}
