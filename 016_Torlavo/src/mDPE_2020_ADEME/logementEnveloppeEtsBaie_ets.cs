/*
 * Wraps the single donnee_entree child of one entry in the baie_ets_collection array. The property
 * only stores and returns the reference, so a null value leaves the element out when serialized
 * and a missing element reads back as null.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeEtsBaie_ets
    {
        
        private logementEnveloppeEtsBaie_etsDonnee_entree donnee_entreeField;

        /// <remarks/>
        public logementEnveloppeEtsBaie_etsDonnee_entree donnee_entree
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
    }
}
