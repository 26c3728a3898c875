/*
 * Pairs the input block and the intermediate block of one pont_thermique element, each a child
 * element mapped to its own field. Either block may be null; XmlSerializer then leaves that child
 * out. A missing child reads back as null, so code that uses these blocks has to check them before
 * dereferencing.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePont_thermique
    {
        
        private logementEnveloppePont_thermiqueDonnee_entree donnee_entreeField;
        
        private logementEnveloppePont_thermiqueDonnee_intermediaire donnee_intermediaireField;

        /// <remarks/>
        public logementEnveloppePont_thermiqueDonnee_entree donnee_entree
        {
            get
            {
                return this.donnee_entreeField;
            }
            set
            {
                this.donnee_entreeField = value;
            }
        }
        
        /// <remarks/>
        public logementEnveloppePont_thermiqueDonnee_intermediaire donnee_intermediaire
        {
            get
            {
                return this.donnee_intermediaireField;
            }
            set
            {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
