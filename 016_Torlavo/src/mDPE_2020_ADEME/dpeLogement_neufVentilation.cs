/*
 * Groups the donnee_entree and donnee_intermediaire child elements of one anonymous XML type, each
 * backed by its own class. Both are plain references with no IsNullable or Specified control, so
 * XmlSerializer omits a child that is null and leaves the property null when the element is
 * missing on read.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufVentilation {
        
        private dpeLogement_neufVentilationDonnee_entree donnee_entreeField;
        
        private dpeLogement_neufVentilationDonnee_intermediaire donnee_intermediaireField;
        
        public dpeLogement_neufVentilationDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public dpeLogement_neufVentilationDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
