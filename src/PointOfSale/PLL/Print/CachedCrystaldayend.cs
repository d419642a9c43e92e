/*
 * Serves the Crystaldayend report to Crystal Reports as a cacheable report source through the
 * ICachedReport interface. CreateReport builds a new Crystaldayend on every call and hands it this
 * component's Site. The other members return fixed answers: caching on, database logon not shared,
 * the library's default timeout and a null cache key.
 */
#pragma warning disable 1591

namespace PointofSale.PLL.Print
{
    using System;
    using System.ComponentModel;

    /// <summary>
    /// Summary description for CachedCrystaldayend.
    ///</summary>
    [global::System.Drawing.ToolboxBitmapAttribute(typeof(CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedCrystaldayend : global::System.ComponentModel.Component, CrystalDecisions.ReportSource.ICachedReport
    {
    	 public CachedCrystaldayend()    
        {    
        }

        /// <summary>
        /// Always true; the empty setter discards any assigned value, so this property cannot turn
        /// caching off.
        /// </summary>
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
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public virtual bool ShareDBLogonInfo
        {
            // Fixed at false; like the other properties here, the setter ignores what it is given.
            get
            {
               return false;
            }
            set
            {
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual TimeSpan CacheTimeOut
        { 
           get
            {
               // Uses the library's default timeout constant rather than a value set for this
               // report.
               return CrystalDecisions.ReportSource.CachedReportConstants.DEFAULT_TIMEOUT;
            }
            set
            {
            }
        }
                 
                        
        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport()
        {
                    CrystalDecisions.CrystalReports.Engine.ReportDocument     rpt = new PointofSale.PLL.Print.Crystaldayend()  ;
                    // Copies this component's Site onto the new report so that it sits in the
                    // wrapper's container.
                    rpt.Site = this.Site;
                    return rpt;
                    }        
                    
        public virtual string GetCustomizedCacheKey(CrystalDecisions.Shared.RequestContext request)
        {
                    // Returns null for every request, whatever the request contains.
                    string key = null;
                            return key;
                    }
                     
  }
}
#pragma warning restore 1591
