/*
 * Holds two child objects that XmlSerializer reads and writes as nested elements named
 * donnee_entree and donnee_intermediaire. Because the type is anonymous, its own element name
 * comes from the property that holds it.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementClimatisation {
        private logementClimatisationDonnee_entree donnee_entreeField;
        
        private logementClimatisationDonnee_intermediaire donnee_intermediaireField;
        
        /// <summary>
        /// Neither property is checked. A null child is left out of the written XML, and an absent
        /// element reads back as null.
        /// </summary>
        public logementClimatisationDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementClimatisationDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
