/*
 * Wraps a single double for XmlSerializer: production_pv is always written, as 0 when never
 * assigned, and is read back as 0 when its element is absent.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufSortieProduction_electricite {
        
        private double production_pvField;
        
        public double production_pv {
            get {
                return this.production_pvField;
            }
            set {
                this.production_pvField = value;
            }
        }
    }
}
