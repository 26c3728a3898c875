/*
 * Holds two doubles, uporte and b, for XmlSerializer inside an anonymous XML type. Neither has a
 * Specified flag or a nullable type, so both elements are always written, and an element absent on
 * read leaves 0 in place.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePorteDonnee_intermediaire {
        
        private double uporteField;
        
        private double bField;
        
        public double uporte {
            get {
                return this.uporteField;
            }
            set {
                this.uporteField = value;
            }
        }
        
        public double b {
            get {
                return this.bField;
            }
            set {
                this.bField = value;
            }
        }
    }
}
