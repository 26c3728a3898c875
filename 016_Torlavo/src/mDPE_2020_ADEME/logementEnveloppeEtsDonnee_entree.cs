/*
 * Holds the input block of the parent element: two strings, one nullable id with a Specified flag
 * beside it, and three plain int ids. XmlSerializer uses the flag to decide whether the nullable
 * id appears at all. It uses IsNullable to write that id as nil when the flag is set but the value
 * is null. The plain ids are written every time and carry 0 when they were never set.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeEtsDonnee_entree
    {
        
        private string descriptionField;
        
        private string referenceField;
        
        /// <summary>
        /// Setting this value alone does not make it appear in the output.
        /// tv_coef_reduction_deperdition_idSpecified must also be true, or the element is skipped.
        /// </summary>
        private System.Nullable<int> tv_coef_reduction_deperdition_idField;
        
        /// <summary>
        /// XmlSerializer pairs this flag with the property of the same name without Specified. It
        /// is false by default and becomes true on read whenever the element is present, including
        /// as nil.
        /// </summary>
        private bool tv_coef_reduction_deperdition_idFieldSpecified;
        
        /// <summary>
        /// Unlike the door input's field of the same name, this id is a plain int with no flag, so
        /// it is always written.
        /// </summary>
        private int enum_cfg_isolation_lnc_idField;
        
        private int tv_coef_transparence_ets_idField;
        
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
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_coef_reduction_deperdition_id
        {
            get
            {
                return this.tv_coef_reduction_deperdition_idField;
            }
            set
            {
                this.tv_coef_reduction_deperdition_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_coef_reduction_deperdition_idSpecified
        {
            // There are three output cases. If the flag is false, no element is written. If the
            // flag is true and the value is, for example, 4, the element holds 4. If the flag is
            // true and the value is null, the element is written marked xsi:nil.
            get
            {
                return this.tv_coef_reduction_deperdition_idFieldSpecified;
            }
            set
            {
                this.tv_coef_reduction_deperdition_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_cfg_isolation_lnc_id
        {
            get
            {
                return this.enum_cfg_isolation_lnc_idField;
            }
            set
            {
                this.enum_cfg_isolation_lnc_idField = value;
            }
        }
        
        /// <remarks/>
        public int tv_coef_transparence_ets_id
        {
            get
            {
                return this.tv_coef_transparence_ets_idField;
            }
            set
            {
                this.tv_coef_transparence_ets_idField = value;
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
