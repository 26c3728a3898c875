/*
 * Holds the input values for one door: identifying strings, ids, surfaces and optional measures,
 * each mapped to a child element of the same name. Optional numbers are Nullable and have a
 * Specified partner flag. XmlSerializer leaves them out unless the flag is true, and writes
 * xsi:nil when the flag is true but the value is null. Plain int and double members are written
 * every time and read back as 0 when missing. No member checks its value, so any consistency
 * between members rests with the code that fills the object.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePorteDonnee_entree
    {
        
        /// <summary>
        /// description, reference_paroi and reference_lnc carry IsNullable, so null is written as a
        /// nil element. reference does not carry it, so a null reference is simply left out.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;
        
        /// <summary>
        /// Held as text only; this class does no lookup or check on it.
        /// </summary>
        private string reference_paroiField;
        
        private string reference_lncField;
        
        /// <summary>
        /// Optional id that is written only when enum_cfg_isolation_lnc_idSpecified is true. For
        /// example, value 3 with the flag false produces no element, and null with the flag true
        /// produces an empty nil element.
        /// </summary>
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        /// <summary>
        /// Backing store for the flag that XmlSerializer checks before writing the nullable id
        /// above and sets to true after reading it. The flag is not serialized itself because its
        /// property is marked XmlIgnore.
        /// </summary>
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// Always written: a new object writes 0 here until the value is set.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        /// <summary>
        /// Follows the same Nullable-plus-flag pattern as enum_cfg_isolation_lnc_id. The value and
        /// the flag are independent, so setting the value does not raise the flag.
        /// </summary>
        private System.Nullable<int> tv_coef_reduction_deperdition_idField;
        
        private bool tv_coef_reduction_deperdition_idFieldSpecified;

        /// <summary>
        /// surface_aiu and surface_aue follow the same optional pattern, each with its own flag, so
        /// either can be present without the other.
        /// </summary>
        private System.Nullable<double> surface_aiuField;

        private bool surface_aiuFieldSpecified;

        private System.Nullable<double> surface_aueField;

        private bool surface_aueFieldSpecified;
        
        /// <summary>
        /// Unlike the two surfaces above, this one is a plain double and always appears, with 0
        /// when unset.
        /// </summary>
        private double surface_porteField;
        
        /// <summary>
        /// Optional id with its own flag. An element holding non-integer text makes Deserialize
        /// throw rather than yield null.
        /// </summary>
        private System.Nullable<int> tv_uporte_idField;
        
        private bool tv_uporte_idFieldSpecified;
        
        /// <summary>
        /// The plain ints from here on are always written. Once a document is read, 0 cannot be
        /// told apart from a missing element.
        /// </summary>
        private int enum_methode_saisie_uporte_idField;
        
        private int enum_type_porte_idField;
        
        /// <summary>
        /// Optional double with a flag. It is written through XmlConvert, so the text does not
        /// depend on culture; for example, 1.8 stays 1.8.
        /// </summary>
        private System.Nullable<double> uporte_saisiField;
        
        private bool uporte_saisiFieldSpecified;
        
        /// <summary>
        /// nb_porte is a nullable double rather than an int, so fractional text such as 2.5 is
        /// accepted on read.
        /// </summary>
        private System.Nullable<double> nb_porteField;
        
        private bool nb_porteFieldSpecified;
        
        /// <summary>
        /// Like the other optional measures, it is left out unless largeur_dormantSpecified is
        /// true.
        /// </summary>
        private System.Nullable<double> largeur_dormantField;
        
        private bool largeur_dormantFieldSpecified;
        
        /// <summary>
        /// An int rather than a bool, so any integer text is accepted and this class does not limit
        /// it to particular values.
        /// </summary>
        private System.Nullable<int> presence_retour_isolationField;
        
        private bool presence_retour_isolationFieldSpecified;
        
        /// <summary>
        /// Also an int kept without checks. Unlike presence_retour_isolation, it has no flag and is
        /// always written.
        /// </summary>
        private int presence_jointField;
        
        private int enum_type_pose_idField;
        
        /// <summary>
        /// No Order is given, so XmlSerializer writes elements in the order it reflects the
        /// members, which follows the declaration order in practice. Moving a member therefore
        /// changes where its element appears in the output.
        /// </summary>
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
        public string reference_paroi
        {
            get
            {
                return this.reference_paroiField;
            }
            set
            {
                this.reference_paroiField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_lnc
        {
            get
            {
                return this.reference_lncField;
            }
            set
            {
                this.reference_lncField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_cfg_isolation_lnc_id
        {
            // Returns null both when the element was absent and when it was present as nil. After
            // a read, the Specified flag tells the two cases apart.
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
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_cfg_isolation_lnc_idSpecified
        {
            // XmlSerializer reads this before writing enum_cfg_isolation_lnc_id, and returning
            // false suppresses the element whatever the value is.
            get
            {
                return this.enum_cfg_isolation_lnc_idFieldSpecified;
            }
            // XmlSerializer sets this to true when the element is read. Code building a document
            // must set it itself.
            set
            {
                this.enum_cfg_isolation_lnc_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_adjacence_id
        {
            get
            {
                return this.enum_type_adjacence_idField;
            }
            set
            {
                this.enum_type_adjacence_idField = value;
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
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_aiu
        {
            get
            {
                return this.surface_aiuField;
            }
            set
            {
                this.surface_aiuField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aiuSpecified
        {
            // Checked before surface_aiu is written, so a value such as 12.4 is lost from the
            // output if this returns false.
            get
            {
                return this.surface_aiuFieldSpecified;
            }
            set
            {
                this.surface_aiuFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_aue
        {
            get
            {
                return this.surface_aueField;
            }
            set
            {
                this.surface_aueField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aueSpecified
        {
            get
            {
                return this.surface_aueFieldSpecified;
            }
            set
            {
                this.surface_aueFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public double surface_porte
        {
            get
            {
                return this.surface_porteField;
            }
            set
            {
                this.surface_porteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_uporte_id
        {
            get
            {
                return this.tv_uporte_idField;
            }
            set
            {
                this.tv_uporte_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_uporte_idSpecified
        {
            // Plays the same role for tv_uporte_id: false means the element is absent on write.
            get
            {
                return this.tv_uporte_idFieldSpecified;
            }
            set
            {
                this.tv_uporte_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_methode_saisie_uporte_id
        {
            get
            {
                return this.enum_methode_saisie_uporte_idField;
            }
            set
            {
                this.enum_methode_saisie_uporte_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_porte_id
        {
            get
            {
                return this.enum_type_porte_idField;
            }
            set
            {
                this.enum_type_porte_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uporte_saisi
        {
            get
            {
                return this.uporte_saisiField;
            }
            set
            {
                this.uporte_saisiField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uporte_saisiSpecified
        {
            // If uporte_saisi is set but this flag stays false, the output has no uporte_saisi
            // element at all.
            get
            {
                return this.uporte_saisiFieldSpecified;
            }
            set
            {
                this.uporte_saisiFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> nb_porte
        {
            get
            {
                return this.nb_porteField;
            }
            set
            {
                this.nb_porteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nb_porteSpecified
        {
            get
            {
                return this.nb_porteFieldSpecified;
            }
            set
            {
                this.nb_porteFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> largeur_dormant
        {
            get
            {
                return this.largeur_dormantField;
            }
            set
            {
                this.largeur_dormantField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool largeur_dormantSpecified
        {
            get
            {
                return this.largeur_dormantFieldSpecified;
            }
            set
            {
                this.largeur_dormantFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_retour_isolation
        {
            get
            {
                return this.presence_retour_isolationField;
            }
            set
            {
                this.presence_retour_isolationField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_retour_isolationSpecified
        {
            // Controls whether presence_retour_isolation is written. After reading a document
            // without that element, this stays false and the value stays null.
            get
            {
                return this.presence_retour_isolationFieldSpecified;
            }
            set
            {
                this.presence_retour_isolationFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int presence_joint
        {
            get
            {
                return this.presence_jointField;
            }
            set
            {
                this.presence_jointField = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_pose_id
        {
            get
            {
                return this.enum_type_pose_idField;
            }
            set
            {
                this.enum_type_pose_idField = value;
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
