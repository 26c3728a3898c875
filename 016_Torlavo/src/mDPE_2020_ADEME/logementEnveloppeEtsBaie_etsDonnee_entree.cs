/*
 * Carries the input values for one baie_ets entry: two text fields, three integer ids and two
 * doubles, each stored in a backing field and mapped to a child element. The value-type members
 * have no Specified flag, so they are always written. If their element is missing they read back
 * as 0, and a caller cannot tell an absent value from a real zero.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeEtsBaie_etsDonnee_entree
    {
        
        /// <summary>
        /// IsNullable on the property means a null description is written as an empty element
        /// marked xsi:nil rather than being dropped.
        /// </summary>
        private string descriptionField;
        
        /// <summary>
        /// reference has no IsNullable, so a null value leaves the element out entirely, unlike
        /// description.
        /// </summary>
        private string referenceField;
        
        /// <summary>
        /// The ids are plain int. Element text that does not parse as an integer makes Deserialize
        /// throw instead of leaving 0.
        /// </summary>
        private int enum_orientation_idField;
        
        private int enum_inclinaison_vitrage_idField;
        
        /// <summary>
        /// Doubles are written through XmlConvert, so the decimal separator does not depend on the
        /// current culture; for example, 2.5 is always written as 2.5.
        /// </summary>
        private double surface_totale_baieField;
        
        /// <summary>
        /// nb_baie is a double, so a count such as 1.5 is accepted on read and kept as is.
        /// </summary>
        private double nb_baieField;
        
        private int enum_etat_composant_idField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description
        {
            get
            {
                return this.descriptionField;
            }
            set
            {
                this.descriptionField = value;
            }
        }
        
        /// <remarks/>
        public string reference
        {
            get
            {
                return this.referenceField;
            }
            set
            {
                this.referenceField = value;
            }
        }
        
        /// <remarks/>
        public int enum_orientation_id
        {
            get
            {
                return this.enum_orientation_idField;
            }
            set
            {
                this.enum_orientation_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_inclinaison_vitrage_id
        {
            get
            {
                return this.enum_inclinaison_vitrage_idField;
            }
            set
            {
                this.enum_inclinaison_vitrage_idField = value;
            }
        }
        
        /// <remarks/>
        public double surface_totale_baie
        {
            get
            {
                return this.surface_totale_baieField;
            }
            set
            {
                this.surface_totale_baieField = value;
            }
        }
        
        /// <remarks/>
        public double nb_baie
        {
            get
            {
                return this.nb_baieField;
            }
            set
            {
                this.nb_baieField = value;
            }
        }
        
        /// <remarks/>
        public int enum_etat_composant_id
        {
            get
            {
                return this.enum_etat_composant_idField;
            }
            set
            {
                this.enum_etat_composant_idField = value;
            }
        }
    }
}
