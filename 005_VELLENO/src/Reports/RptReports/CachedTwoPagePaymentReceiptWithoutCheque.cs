/*
 * Wraps the TwoPagePaymentReceiptWithoutCheque report for the Crystal Reports cache. Its
 * properties tell the cache to keep the report, not to share database logon information, and to
 * use the default timeout, while CreateReport hands out a fresh report instance on each call.
 */
using System;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;
using System.Drawing;
using CrystalDecisions.ReportSource;
using System.ComponentModel;

namespace VELLENO.Reports.RptReports
{
    [ToolboxBitmap(typeof(ExportOptions), "report.bmp")]
    public class  CachedTwoPagePaymentReceiptWithoutCheque : Component, ICachedReport
    { 
        public CachedTwoPagePaymentReceiptWithoutCheque ()
        {
        }
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable
        {
            get
            {
                return true;
            }
            // The setters on these three properties ignore assigned values, so the getters' fixed
            // answers always apply.
            set
            {
            }
        }
        
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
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
        
        [Browsable(false),DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TimeSpan CacheTimeOut
        {
             get
             {
                return CachedReportConstants.DEFAULT_TIMEOUT;
             }
            set
            {
            }
        }
        
        public virtual ReportDocument CreateReport()
        {
            TwoPagePaymentReceiptWithoutCheque oTwoPagePaymentReceiptWithoutCheque = new TwoPagePaymentReceiptWithoutCheque();
            // Copying Site places the new report in the same container as this component.
            oTwoPagePaymentReceiptWithoutCheque.Site = Site;
            
            return oTwoPagePaymentReceiptWithoutCheque;
        }
        
        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            // Returning null supplies no customized cache key.
            string key = null;
            return key;
        }
    }
}
