/*
 * Holds a pair of nested XML elements, donnee_entree and donnee_intermediaire, each mapped to its
 * own anonymous-type class so XmlSerializer can read and write them together. Neither property has
 * a Specified flag or IsNullable, so a null child is left out of the output, and a missing child
 * leaves the property null on read.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePont_thermique {
        
        private dpeLogement_neufEnveloppePont_thermiqueDonnee_entree donnee_entreeField;
        
        private dpeLogement_neufEnveloppePont_thermiqueDonnee_intermediaire donnee_intermediaireField;
        
        public dpeLogement_neufEnveloppePont_thermiqueDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public dpeLogement_neufEnveloppePont_thermiqueDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
