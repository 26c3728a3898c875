/*
 * Holds one envelope part as an XML element made of three children: a list of baie_ets items, a
 * donnee_entree block and a donnee_intermediaire block. Each child is kept in its own field and
 * exposed through a get/set property that stores and returns the value with no checks.
 * XmlSerializer reads and writes the children through these properties. AnonymousType means the
 * class has no named schema type of its own and is described inside its parent element.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeEts
    {
        
        /// <summary>
        /// Written as a baie_ets_collection wrapper element with one baie_ets child per entry. Null
        /// entries are skipped because IsNullable is false. A null array leaves the wrapper out,
        /// and an empty wrapper reads back as an empty array.
        /// </summary>
        private logementEnveloppeEtsBaie_ets[] baie_ets_collectionField;
        
        private logementEnveloppeEtsDonnee_entree donnee_entreeField;
        
        private logementEnveloppeEtsDonnee_intermediaire donnee_intermediaireField;

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("baie_ets", IsNullable=false)]
        public logementEnveloppeEtsBaie_ets[] baie_ets_collection
        {
            get
            {
                return this.baie_ets_collectionField;
            }
            set
            {
                this.baie_ets_collectionField = value;
            }
        }
        
        /// <remarks/>
        public logementEnveloppeEtsDonnee_entree donnee_entree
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
        public logementEnveloppeEtsDonnee_intermediaire donnee_intermediaire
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
