/*
 * Groups one generator's input data and intermediate data as two child elements, each backed by
 * its own class in the same namespace. The wrapper holds no values of its own.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufInstallation_ecsGenerateur_ecs {
        
        /// <summary>
        /// This starts out null. Since IsNullable is not set on the property, a null child is
        /// simply left out of the XML instead of being written as nil.
        /// </summary>
        private dpeLogement_neufInstallation_ecsGenerateur_ecsDonnee_entree donnee_entreeField;
        
        private dpeLogement_neufInstallation_ecsGenerateur_ecsDonnee_intermediaire donnee_intermediaireField;
        
        /// <remarks/>
        public dpeLogement_neufInstallation_ecsGenerateur_ecsDonnee_entree donnee_entree {
            get { return this.donnee_entreeField; }
            set { this.donnee_entreeField = value; }
        }
        
        /// <remarks/>
        public dpeLogement_neufInstallation_ecsGenerateur_ecsDonnee_intermediaire donnee_intermediaire {
            get { return this.donnee_intermediaireField; }
            set { this.donnee_intermediaireField = value; }
        }
    }
}
