/*
 * Groups a door's input values and second value set as two child objects that XmlSerializer nests
 * under this element, input first. The references are null until assigned or read in, and a null
 * child object is left out of the output.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePorte {
        
        /// <summary>
        /// Holds the input set; the intermediate set is held separately in the field below.
        /// </summary>
        private dpeLogement_neufEnveloppePorteDonnee_entree donnee_entreeField;
        
        private dpeLogement_neufEnveloppePorteDonnee_intermediaire donnee_intermediaireField;
        
        /// <remarks/>
        public dpeLogement_neufEnveloppePorteDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        /// <remarks/>
        public dpeLogement_neufEnveloppePorteDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
