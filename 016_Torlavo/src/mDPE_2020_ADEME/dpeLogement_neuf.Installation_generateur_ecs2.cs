/*
 * Describes the inputs for one generator as an XmlSerializer type. Its strings are always written,
 * with null written as xsi:nil. Its four int codes are also always written. The optional numbers
 * and the date each carry an XmlIgnore'd Specified flag. Only those flagged members can be left
 * out of the output. Values are stored as given, with no check between related members such as the
 * storage code and the storage volume.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufInstallation_ecsGenerateur_ecsDonnee_entree {
        
        private string descriptionField;
        
        private string referenceField;
        
        /// <summary>
        /// This is one of four int codes with no Specified flag. A code that is never assigned is
        /// written as 0, and reading a document that lacks the element also leaves 0, so 0 cannot
        /// be told apart from missing.
        /// </summary>
        private int enum_type_generateur_ecs_idField;
        
        /// <summary>
        /// This nullable string has no Specified flag, so the element is always written, as xsi:nil
        /// when the value is null.
        /// </summary>
        private string ref_produit_generateur_ecsField;
        
        private int enum_usage_generateur_idField;
        
        private int enum_type_energie_idField;
        
        private int enum_methode_saisie_carac_sys_idField;
        
        /// <summary>
        /// This optional code is written only while enum_type_stockage_ecs_idSpecified is true.
        /// </summary>
        private System.Nullable<int> enum_type_stockage_ecs_idField;
        
        private bool enum_type_stockage_ecs_idFieldSpecified;
        
        /// <summary>
        /// This is held as an int, not a bool, so values other than 0 and 1 are kept and written as
        /// they are.
        /// </summary>
        private System.Nullable<int> position_volume_chauffeField;
        
        private bool position_volume_chauffeFieldSpecified;
        
        private System.Nullable<int> position_volume_chauffe_stockageField;
        
        private bool position_volume_chauffe_stockageFieldSpecified;
        
        /// <summary>
        /// No unit conversion happens in this class. For example, 150 is written as the element
        /// text 150 when volume_stockageSpecified is true.
        /// </summary>
        private System.Nullable<double> volume_stockageField;
        
        private bool volume_stockageFieldSpecified;
        
        private System.Nullable<int> presence_ventouseField;
        
        private bool presence_ventouseFieldSpecified;
        
        /// <summary>
        /// Unlike the optional numbers, this string has no flag and is written in every instance,
        /// as nil when null.
        /// </summary>
        private string identifiant_reseau_chaleurField;

        /// <summary>
        /// The property's DataType="date" makes the serializer write only the calendar day, so any
        /// time of day stored here is dropped on output.
        /// </summary>
        private System.Nullable<System.DateTime> date_arrete_reseau_chaleurField;

        /// <summary>
        /// This must be set to true along with the date, otherwise the date element is omitted.
        /// </summary>
        private bool date_arrete_reseau_chaleurFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            get { return this.descriptionField; }
            set { this.descriptionField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference {
            get { return this.referenceField; }
            set { this.referenceField = value; }
        }
        
        /// <remarks/>
        public int enum_type_generateur_ecs_id {
            get { return this.enum_type_generateur_ecs_idField; }
            set { this.enum_type_generateur_ecs_idField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ref_produit_generateur_ecs {
            // The accessors pass the string through untouched. An empty string is written as an
            // empty element, while null is written as nil.
            get { return this.ref_produit_generateur_ecsField; }
            set { this.ref_produit_generateur_ecsField = value; }
        }
        
        /// <remarks/>
        public int enum_usage_generateur_id {
            get { return this.enum_usage_generateur_idField; }
            set { this.enum_usage_generateur_idField = value; }
        }
        
        /// <remarks/>
        public int enum_type_energie_id {
            get { return this.enum_type_energie_idField; }
            set { this.enum_type_energie_idField = value; }
        }
        
        /// <remarks/>
        public int enum_methode_saisie_carac_sys_id {
            get { return this.enum_methode_saisie_carac_sys_idField; }
            set { this.enum_methode_saisie_carac_sys_idField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_stockage_ecs_id {
            get { return this.enum_type_stockage_ecs_idField; }
            set { this.enum_type_stockage_ecs_idField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_stockage_ecs_idSpecified {
            get { return this.enum_type_stockage_ecs_idFieldSpecified; }
            set { this.enum_type_stockage_ecs_idFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> position_volume_chauffe {
            get { return this.position_volume_chauffeField; }
            set { this.position_volume_chauffeField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool position_volume_chauffeSpecified {
            get { return this.position_volume_chauffeFieldSpecified; }
            set { this.position_volume_chauffeFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> position_volume_chauffe_stockage {
            get { return this.position_volume_chauffe_stockageField; }
            set { this.position_volume_chauffe_stockageField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool position_volume_chauffe_stockageSpecified {
            get { return this.position_volume_chauffe_stockageFieldSpecified; }
            set { this.position_volume_chauffe_stockageFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> volume_stockage {
            get { return this.volume_stockageField; }
            set { this.volume_stockageField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool volume_stockageSpecified {
            get { return this.volume_stockageFieldSpecified; }
            set { this.volume_stockageFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_ventouse {
            get { return this.presence_ventouseField; }
            set { this.presence_ventouseField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_ventouseSpecified {
            get { return this.presence_ventouseFieldSpecified; }
            set { this.presence_ventouseFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string identifiant_reseau_chaleur {
            get { return this.identifiant_reseau_chaleurField; }
            set { this.identifiant_reseau_chaleurField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", IsNullable=true)]
        public System.Nullable<System.DateTime> date_arrete_reseau_chaleur {
            // On reading, the date text is parsed as a day only, so the resulting DateTime has a
            // midnight time part.
            get { return this.date_arrete_reseau_chaleurField; }
            set { this.date_arrete_reseau_chaleurField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool date_arrete_reseau_chaleurSpecified {
            get { return this.date_arrete_reseau_chaleurFieldSpecified; }
            set { this.date_arrete_reseau_chaleurFieldSpecified = value; }
        }
    }
}
