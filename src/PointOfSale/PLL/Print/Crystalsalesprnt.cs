/*
 * Exposes the embedded Crystalsalesprnt.rpt as a typed report class that the Crystal Reports
 * engine loads by resource name.
 */
namespace PointofSale.PLL.Print {
    /// <summary>
    /// The report class of Crystalsalesprnt.rpt, the sales print that Billprint loads.
    /// </summary>
    public class Crystalsalesprnt : global::CrystalDecisions.CrystalReports.Engine.ReportClass {
        
        public Crystalsalesprnt() {
        }
        
        public override string ResourceName {
            get {
                return "Crystalsalesprnt.rpt";
            }
            // The setter discards any value, so the resource name stays fixed.
            set {
            }
        }
        
        public override bool NewGenerator {
            get {
                return true;
            }
            set {
            }
        }
        
        /// <summary>
        /// This is the namespace-qualified name under which the .rpt file is embedded in the
        /// assembly.
        /// </summary>
        public override string FullResourceName {
            get {
                return "PointofSale.PLL.Print.Crystalsalesprnt.rpt";
            }
            set {
            }
        }
    }
}
