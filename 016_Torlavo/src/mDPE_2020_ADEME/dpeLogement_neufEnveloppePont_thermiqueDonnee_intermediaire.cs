/*
 * Holds a single double, k, serialized as an element of an anonymous XML type; it has no Specified
 * flag, so it is always written, and an unset k appears as 0.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePont_thermiqueDonnee_intermediaire {
        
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
