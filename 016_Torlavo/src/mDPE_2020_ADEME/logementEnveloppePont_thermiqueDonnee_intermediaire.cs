/*
 * Holds a single double, k, which XmlSerializer writes as one child element. Because k is
 * non-nullable and has no Specified flag, it is always emitted and reads back as 0 when absent.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePont_thermiqueDonnee_intermediaire {
        private double kField;
        
        public double k {
            get {
                return this.kField;
            }
            set {
                this.kField = value;
            }
        }
    }
}
