/*
 * Holds the input values of one installation record for System.Xml.Serialization.XmlSerializer. No
 * member computes anything: each property only reads or writes its backing field. The members come
 * in two kinds. Plain int and string properties are written on every serialization. Nullable
 * properties are each paired with an XmlIgnore'd Specified flag, and the serializer checks that
 * flag to decide whether to emit the element at all. To fill an optional value, a caller must set
 * both the value and its flag, in either order, before serializing.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufInstallation_ecsDonnee_entree {
        
        /// <summary>
        /// Backing field for description. Because the property has IsNullable=true, a null here is
        /// written as an empty element carrying xsi:nil instead of being left out.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;

        /// <summary>
        /// This field is not nullable and has no Specified flag, so its element is always written.
        /// If the element is missing when reading, the field keeps its default of 0.
        /// </summary>
        private int enum_cfg_installation_ecs_idField;
        
        private int enum_type_installation_idField;
        
        /// <summary>
        /// For this optional value, null and absent are different states, because the flag below
        /// controls whether the element appears, not the value.
        /// </summary>
        private System.Nullable<double> surface_habitableField;

        /// <summary>
        /// The flag is not serialized itself. Its default of false makes the serializer skip
        /// surface_habitable even when it holds a number, so 85.5 with this flag false produces no
        /// element.
        /// </summary>
        private bool surface_habitableFieldSpecified;
        
        private System.Nullable<double> nombre_logementField;

        private bool nombre_logementFieldSpecified;
        
        private System.Nullable<double> rdimField;

        private bool rdimFieldSpecified;
        
        /// <summary>
        /// This is the same value-and-flag pair as the doubles above, but typed int. No range check
        /// is applied to it in this class.
        /// </summary>
        private System.Nullable<int> enum_type_installation_solaire_idField;

        private bool enum_type_installation_solaire_idFieldSpecified;
        
        private System.Nullable<int> enum_bouclage_reseau_ecs_idField;

        private bool enum_bouclage_reseau_ecs_idFieldSpecified;
        
        /// <summary>
        /// This is typed as a nullable int, not a bool, so any integer passes through serialization
        /// unchanged, not only 0 or 1.
        /// </summary>
        private System.Nullable<int> reseau_distribution_isoleField;

        private bool reseau_distribution_isoleFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            // The accessors do no trimming or validation, so whatever string is assigned is
            // exactly what gets serialized.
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
        public int enum_cfg_installation_ecs_id {
            get { return this.enum_cfg_installation_ecs_idField; }
            set { this.enum_cfg_installation_ecs_idField = value; }
        }

        /// <remarks/>
        public int enum_type_installation_id {
            get { return this.enum_type_installation_idField; }
            set { this.enum_type_installation_idField = value; }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_habitable {
            // Setting the value does not touch surface_habitableSpecified. Assign both for the
            // element to be written.
            get { return this.surface_habitableField; }
            set { this.surface_habitableField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_habitableSpecified {
            // The serializer sets this flag when it reads a surface_habitable element, so after
            // deserialization it shows whether the input contained that element.
            get { return this.surface_habitableFieldSpecified; }
            set { this.surface_habitableFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> nombre_logement {
            get { return this.nombre_logementField; }
            set { this.nombre_logementField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_logementSpecified {
            get { return this.nombre_logementFieldSpecified; }
            set { this.nombre_logementFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rdim {
            get { return this.rdimField; }
            set { this.rdimField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rdimSpecified {
            get { return this.rdimFieldSpecified; }
            set { this.rdimFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_installation_solaire_id {
            get { return this.enum_type_installation_solaire_idField; }
            set { this.enum_type_installation_solaire_idField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_installation_solaire_idSpecified {
            get { return this.enum_type_installation_solaire_idFieldSpecified; }
            set { this.enum_type_installation_solaire_idFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_bouclage_reseau_ecs_id {
            get { return this.enum_bouclage_reseau_ecs_idField; }
            set { this.enum_bouclage_reseau_ecs_idField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_bouclage_reseau_ecs_idSpecified {
            get { return this.enum_bouclage_reseau_ecs_idFieldSpecified; }
            set { this.enum_bouclage_reseau_ecs_idFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> reseau_distribution_isole {
            get { return this.reseau_distribution_isoleField; }
            set { this.reseau_distribution_isoleField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool reseau_distribution_isoleSpecified {
            // If this is true while reseau_distribution_isole is null, the element is written with
            // xsi:nil instead of a number.
            get { return this.reseau_distribution_isoleFieldSpecified; }
            set { this.reseau_distribution_isoleFieldSpecified = value; }
        }
    }
}
