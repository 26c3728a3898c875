/*
 * Carries one heating generator's descriptive values for XmlSerializer: strings, required integer
 * codes, and optional integer and date values. Each value sits in a backing field behind a get/set
 * property with no checks. The optional values use the serializer's Specified convention: a
 * Nullable value sits beside a bool flag that decides whether its element is written at all.
 * IsNullable=true lets a present-but-null value go out as an xsi:nil element. No setter touches
 * any other field, so callers that fill an optional value must also set its flag.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    
    
    /// <summary>
    /// AnonymousType=true gives the class no named schema type of its own. It only appears as the
    /// content of an element in the parent, and each property maps to a child element of the same
    /// name.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementInstallation_chauffageGenerateur_chauffageDonnee_entree {
        
        /// <summary>
        /// String fields default to null. Whether a null string is written as nil or left out
        /// depends on the IsNullable setting of its property.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_generateur_mixteField;
        
        private string ref_produit_generateur_chField;
        
        /// <summary>
        /// Plain int fields have no Specified partner, so their element is always written, as 0
        /// when never assigned. On read, a missing element also leaves 0, so an absent value cannot
        /// be told apart from zero.
        /// </summary>
        private int enum_type_generateur_ch_idField;
        
        private int enum_usage_generateur_idField;
        
        private int enum_type_energie_idField;
        
        private int position_volume_chauffeField;
        
        /// <summary>
        /// Each Nullable field below is paired with a bool flag that starts false. A new object
        /// therefore writes none of these optional elements until the flags are set.
        /// </summary>
        private System.Nullable<int> tv_rendement_generation_idField;
        
        private bool tv_rendement_generation_idFieldSpecified;
        
        private System.Nullable<int> tv_scop_idField;
        
        private bool tv_scop_idFieldSpecified;
        
        private System.Nullable<int> tv_temp_fonc_100_idField;
        
        private bool tv_temp_fonc_100_idFieldSpecified;
        
        private System.Nullable<int> tv_temp_fonc_30_idField;
        
        private bool tv_temp_fonc_30_idFieldSpecified;
        
        private System.Nullable<int> tv_generateur_combustion_idField;
        
        private bool tv_generateur_combustion_idFieldSpecified;
        
        private System.Nullable<int> tv_reseau_chaleur_idField;
        
        private bool tv_reseau_chaleur_idFieldSpecified;
        
        private string identifiant_reseau_chaleurField;
        
        /// <summary>
        /// Stored as Nullable&lt;DateTime&gt;, but only the date part survives serialization
        /// because its property uses DataType="date".
        /// </summary>
        private System.Nullable<System.DateTime> date_arrete_reseau_chaleurField;
        
        private bool date_arrete_reseau_chaleurFieldSpecified;
        
        private System.Nullable<int> n_radiateurs_gazField;
        
        private bool n_radiateurs_gazFieldSpecified;
        
        private System.Nullable<int> priorite_generateur_cascadeField;
        
        private bool priorite_generateur_cascadeFieldSpecified;
        
        private System.Nullable<int> presence_ventouseField;
        
        private bool presence_ventouseFieldSpecified;
        
        private System.Nullable<int> presence_regulation_combustionField;
        
        private bool presence_regulation_combustionFieldSpecified;
        
        private int enum_methode_saisie_carac_sys_idField;
        
        private int enum_lien_generateur_emetteur_idField;
        
        private int enum_etat_composant_idField;
        
        /// <summary>
        /// With IsNullable=true, a null description is written as an empty element marked
        /// xsi:nil="true" instead of being dropped.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        /// <summary>
        /// This property has no IsNullable, so a null reference is left out of the output entirely,
        /// unlike description just above.
        /// </summary>
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_generateur_mixte {
            get {
                return this.reference_generateur_mixteField;
            }
            set {
                this.reference_generateur_mixteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ref_produit_generateur_ch {
            get {
                return this.ref_produit_generateur_chField;
            }
            set {
                this.ref_produit_generateur_chField = value;
            }
        }
        
        /// <summary>
        /// Holds an integer code only. Nothing in this class checks it against a list of allowed
        /// values, so any int round-trips unchanged.
        /// </summary>
        public int enum_type_generateur_ch_id {
            get {
                return this.enum_type_generateur_ch_idField;
            }
            set {
                this.enum_type_generateur_ch_idField = value;
            }
        }
        
        public int enum_usage_generateur_id {
            get {
                return this.enum_usage_generateur_idField;
            }
            set {
                this.enum_usage_generateur_idField = value;
            }
        }
        
        public int enum_type_energie_id {
            get {
                return this.enum_type_energie_idField;
            }
            set {
                this.enum_type_energie_idField = value;
            }
        }
        
        public int position_volume_chauffe {
            get {
                return this.position_volume_chauffeField;
            }
            set {
                this.position_volume_chauffeField = value;
            }
        }
        
        /// <summary>
        /// This value and tv_rendement_generation_idSpecified combine on write as follows. With the
        /// flag false, the element is omitted whatever the value. With the flag true and a value of
        /// 12, the output is
        /// &lt;tv_rendement_generation_id&gt;12&lt;/tv_rendement_generation_id&gt;. With the flag
        /// true and a null value, the element is written with xsi:nil="true". The same rules hold
        /// for every Nullable property in the class.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_rendement_generation_id {
            get {
                return this.tv_rendement_generation_idField;
            }
            set {
                this.tv_rendement_generation_idField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore stops this flag from becoming an element of its own. The serializer finds it
        /// by the name tv_rendement_generation_id plus Specified, and sets it to true when the
        /// element is present in the XML it reads.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_rendement_generation_idSpecified {
            get {
                return this.tv_rendement_generation_idFieldSpecified;
            }
            set {
                this.tv_rendement_generation_idFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_scop_id {
            get {
                return this.tv_scop_idField;
            }
            set {
                this.tv_scop_idField = value;
            }
        }
        
        /// <summary>
        /// The setters are independent: assigning tv_scop_id leaves tv_scop_idSpecified as it was.
        /// Setting a value without raising this flag produces no tv_scop_id element.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_scop_idSpecified {
            get {
                return this.tv_scop_idFieldSpecified;
            }
            set {
                this.tv_scop_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// The two temperature identifiers are separate optional values; each can be written or
        /// left out regardless of the other.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_temp_fonc_100_id {
            get {
                return this.tv_temp_fonc_100_idField;
            }
            set {
                this.tv_temp_fonc_100_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_temp_fonc_100_idSpecified {
            get {
                return this.tv_temp_fonc_100_idFieldSpecified;
            }
            set {
                this.tv_temp_fonc_100_idFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_temp_fonc_30_id {
            get {
                return this.tv_temp_fonc_30_idField;
            }
            set {
                this.tv_temp_fonc_30_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_temp_fonc_30_idSpecified {
            get {
                return this.tv_temp_fonc_30_idFieldSpecified;
            }
            set {
                this.tv_temp_fonc_30_idFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_generateur_combustion_id {
            get {
                return this.tv_generateur_combustion_idField;
            }
            set {
                this.tv_generateur_combustion_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_generateur_combustion_idSpecified {
            get {
                return this.tv_generateur_combustion_idFieldSpecified;
            }
            set {
                this.tv_generateur_combustion_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// tv_reseau_chaleur_id, identifiant_reseau_chaleur and date_arrete_reseau_chaleur are set
        /// independently. No code here checks that they are filled together.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_reseau_chaleur_id {
            get {
                return this.tv_reseau_chaleur_idField;
            }
            set {
                this.tv_reseau_chaleur_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_reseau_chaleur_idSpecified {
            get {
                return this.tv_reseau_chaleur_idFieldSpecified;
            }
            set {
                this.tv_reseau_chaleur_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// A string has no Specified flag. Because of IsNullable=true, it is written as nil when
        /// null and as text otherwise.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string identifiant_reseau_chaleur {
            get {
                return this.identifiant_reseau_chaleurField;
            }
            set {
                this.identifiant_reseau_chaleurField = value;
            }
        }
        
        /// <summary>
        /// DataType="date" writes only the date, in yyyy-MM-dd form, and drops the time. Reading
        /// gives a DateTime at midnight of that day.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(DataType="date", IsNullable=true)]
        public System.Nullable<System.DateTime> date_arrete_reseau_chaleur {
            get {
                return this.date_arrete_reseau_chaleurField;
            }
            set {
                this.date_arrete_reseau_chaleurField = value;
            }
        }
        
        /// <summary>
        /// Must be true for the date to be written. A date assigned while this flag stays false is
        /// lost on serialization.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool date_arrete_reseau_chaleurSpecified {
            get {
                return this.date_arrete_reseau_chaleurFieldSpecified;
            }
            set {
                this.date_arrete_reseau_chaleurFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Held as a nullable int, so it accepts any integer, including negatives; nothing here
        /// bounds the value.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> n_radiateurs_gaz {
            get {
                return this.n_radiateurs_gazField;
            }
            set {
                this.n_radiateurs_gazField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool n_radiateurs_gazSpecified {
            get {
                return this.n_radiateurs_gazFieldSpecified;
            }
            set {
                this.n_radiateurs_gazFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> priorite_generateur_cascade {
            get {
                return this.priorite_generateur_cascadeField;
            }
            set {
                this.priorite_generateur_cascadeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool priorite_generateur_cascadeSpecified {
            get {
                return this.priorite_generateur_cascadeFieldSpecified;
            }
            set {
                this.priorite_generateur_cascadeFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Typed as int rather than bool, so the XML must carry integer text. A value such as
        /// "true" fails to parse and makes deserialization throw an InvalidOperationException.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_ventouse {
            get {
                return this.presence_ventouseField;
            }
            set {
                this.presence_ventouseField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_ventouseSpecified {
            get {
                return this.presence_ventouseFieldSpecified;
            }
            set {
                this.presence_ventouseFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Uses the same int typing as presence_ventouse, so both are read and written as numbers,
        /// not as true or false.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_regulation_combustion {
            get {
                return this.presence_regulation_combustionField;
            }
            set {
                this.presence_regulation_combustionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_regulation_combustionSpecified {
            get {
                return this.presence_regulation_combustionFieldSpecified;
            }
            set {
                this.presence_regulation_combustionFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Like the first four integers, these last three are required values: always emitted, and
        /// 0 by default.
        /// </summary>
        public int enum_methode_saisie_carac_sys_id {
            get {
                return this.enum_methode_saisie_carac_sys_idField;
            }
            set {
                this.enum_methode_saisie_carac_sys_idField = value;
            }
        }
        
        public int enum_lien_generateur_emetteur_id {
            get {
                return this.enum_lien_generateur_emetteur_idField;
            }
            set {
                this.enum_lien_generateur_emetteur_idField = value;
            }
        }
        
        public int enum_etat_composant_id {
            get {
                return this.enum_etat_composant_idField;
            }
            set {
                this.enum_etat_composant_idField = value;
            }
        }
    }
}
