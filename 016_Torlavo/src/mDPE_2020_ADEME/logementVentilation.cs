/*
 * Holds a logementVentilationDonnee_entree and a logementVentilationDonnee_intermediaire, which
 * XmlSerializer reads and writes as nested elements named after the properties.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementVentilation {
        private logementVentilationDonnee_entree donnee_entreeField;
        
        private logementVentilationDonnee_intermediaire donnee_intermediaireField;
        
        /// <summary>
        /// Either child may be null; it is then omitted on write, and an absent element
        /// deserializes to null.
        /// </summary>
        public logementVentilationDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementVentilationDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
