/*
 * Groups one heating generator's two XML data blocks: a
 * logementInstallation_chauffageGenerateur_chauffageDonnee_entree object and a
 * logementInstallation_chauffageGenerateur_chauffageDonnee_intermediaire object. Each is
 * serialized as a child element named after its property. Both properties simply get and set their
 * backing fields, with no validation or defaults.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementInstallation_chauffageGenerateur_chauffage {
        
        /// <summary>
        /// Both fields start as null. Neither property carries IsNullable, so a null block is left
        /// out of the XML rather than written as a nil element.
        /// </summary>
        private logementInstallation_chauffageGenerateur_chauffageDonnee_entree donnee_entreeField;
        
        private logementInstallation_chauffageGenerateur_chauffageDonnee_intermediaire donnee_intermediaireField;
        
        public logementInstallation_chauffageGenerateur_chauffageDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementInstallation_chauffageGenerateur_chauffageDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
