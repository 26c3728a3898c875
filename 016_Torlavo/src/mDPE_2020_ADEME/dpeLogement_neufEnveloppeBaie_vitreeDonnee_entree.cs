/*
 * Holds one glazed opening's input values as plain properties that XmlSerializer reads and writes
 * as child elements, named after each property and written in declaration order. The type is
 * anonymous, so its XML shape comes from whichever element of the containing type holds it.
 * Optional values are stored as a nullable field plus a separate bool flag. The serializer
 * consults the flag before writing the value and sets it when reading one in. Required int and
 * double values have no flag and are always written. No member validates or derives anything; each
 * setter stores what it is given.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppeBaie_vitreeDonnee_entree {
        
        /// <summary>
        /// Each of the three strings is marked IsNullable, so a null here is written as an empty
        /// element with xsi:nil="true" rather than left out.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_paroiField;
        
        /// <summary>
        /// Nullable double paired with the flag below: the flag decides whether the element is
        /// written at all, and the nullable decides between a number and xsi:nil.
        /// </summary>
        private System.Nullable<double> surface_aiuField;
        
        /// <summary>
        /// Stays false until set by a caller or by deserialization, so a fresh instance writes no
        /// surface_aiu element.
        /// </summary>
        private bool surface_aiuFieldSpecified;
        
        private System.Nullable<double> surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// Required int with no flag: always serialized, and written as 0 when nobody assigned it.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        /// <summary>
        /// Required double, always written; a default instance emits 0 for it.
        /// </summary>
        private double surface_totale_baieField;
        
        /// <summary>
        /// Kept as a double, not an int, so fractional values from the XML are accepted unchanged.
        /// </summary>
        private System.Nullable<double> nb_baieField;
        
        private bool nb_baieFieldSpecified;
        
        /// <summary>
        /// Required int written on every serialization, so a reader always gets some value, even
        /// the 0 default.
        /// </summary>
        private int enum_type_vitrage_idField;
        
        private System.Nullable<int> enum_inclinaison_vitrage_idField;
        
        private bool enum_inclinaison_vitrage_idFieldSpecified;
        
        private System.Nullable<int> enum_type_gaz_lame_idField;
        
        private bool enum_type_gaz_lame_idFieldSpecified;
        
        private System.Nullable<double> epaisseur_lameField;
        
        private bool epaisseur_lameFieldSpecified;
        
        private System.Nullable<int> vitrage_virField;
        
        private bool vitrage_virFieldSpecified;
        
        /// <summary>
        /// Together with the next two fields this is a run of required ints; all three are always
        /// serialized, in this order.
        /// </summary>
        private int enum_methode_saisie_perf_vitrage_idField;
        
        private int enum_type_materiaux_menuiserie_idField;
        
        private int enum_type_baie_idField;
        
        private System.Nullable<int> enum_type_fermeture_idField;
        
        private bool enum_type_fermeture_idFieldSpecified;
        
        private System.Nullable<int> presence_protection_solaire_hors_fermetureField;
        
        private bool presence_protection_solaire_hors_fermetureFieldSpecified;
        
        private System.Nullable<int> enum_type_pose_idField;
        
        private bool enum_type_pose_idFieldSpecified;
        
        private System.Nullable<int> presence_retour_isolationField;
        
        private bool presence_retour_isolationFieldSpecified;
        
        private System.Nullable<int> presence_jointField;
        
        private bool presence_jointFieldSpecified;
        
        /// <summary>
        /// Last field, so its element comes last on output; reordering declarations reorders the
        /// XML.
        /// </summary>
        private int enum_orientation_idField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            // Returns null when the element was absent or nil on input.
            get {
                return this.descriptionField;
            }
            // Accepts null, which later serializes as a nil element, not as a missing one.
            set {
                this.descriptionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_paroi {
            get {
                return this.reference_paroiField;
            }
            set {
                this.reference_paroiField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_aiu {
            // HasValue and surface_aiuSpecified are independent: reading a number here says
            // nothing about whether it will be written back.
            get {
                return this.surface_aiuField;
            }
            // Assigning a value does not touch surface_aiuSpecified; for example, surface_aiu =
            // 12.5 with the flag still false produces no element at all, so callers must also set
            // the flag to true.
            set {
                this.surface_aiuField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aiuSpecified {
            // XmlSerializer finds this flag by the property name plus "Specified" and reads it
            // just before writing surface_aiu.
            get {
                return this.surface_aiuFieldSpecified;
            }
            // Set to true by the serializer when a surface_aiu element is read in; XmlIgnore keeps
            // the flag itself out of the XML.
            set {
                this.surface_aiuFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_aue {
            // Same rules as surface_aiu: a null with the flag true writes xsi:nil, and a null with
            // the flag false writes nothing.
            get {
                return this.surface_aueField;
            }
            set {
                this.surface_aueField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aueSpecified {
            get {
                return this.surface_aueFieldSpecified;
            }
            // Must be set to true alongside the value for surface_aue to appear in the output.
            set {
                this.surface_aueFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_cfg_isolation_lnc_id {
            // Nullable int id, written only when the flag below is true.
            get {
                return this.enum_cfg_isolation_lnc_idField;
            }
            set {
                this.enum_cfg_isolation_lnc_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_cfg_isolation_lnc_idSpecified {
            get {
                return this.enum_cfg_isolation_lnc_idFieldSpecified;
            }
            // Setting this true while the value is null yields a nil element rather than an
            // omitted one.
            set {
                this.enum_cfg_isolation_lnc_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_adjacence_id {
            // No range check; any int, including 0 or negative values, is stored and written back
            // as is.
            get {
                return this.enum_type_adjacence_idField;
            }
            set {
                this.enum_type_adjacence_idField = value;
            }
        }
        
        /// <remarks/>
        public double surface_totale_baie {
            // Stores any double, including negative values or NaN, without checking.
            get {
                return this.surface_totale_baieField;
            }
            set {
                this.surface_totale_baieField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> nb_baie {
            // Null with nb_baieSpecified false means the element is left out entirely.
            get {
                return this.nb_baieField;
            }
            set {
                this.nb_baieField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nb_baieSpecified {
            get {
                return this.nb_baieFieldSpecified;
            }
            // Clearing this flag drops nb_baie from the output even when it holds a number.
            set {
                this.nb_baieFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_vitrage_id {
            get {
                return this.enum_type_vitrage_idField;
            }
            set {
                this.enum_type_vitrage_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_inclinaison_vitrage_id {
            // Optional id; its value and flag have to be kept consistent by the caller.
            get {
                return this.enum_inclinaison_vitrage_idField;
            }
            set {
                this.enum_inclinaison_vitrage_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_inclinaison_vitrage_idSpecified {
            get {
                return this.enum_inclinaison_vitrage_idFieldSpecified;
            }
            set {
                this.enum_inclinaison_vitrage_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_gaz_lame_id {
            // Same value-and-flag pairing as the other optional ids.
            get {
                return this.enum_type_gaz_lame_idField;
            }
            set {
                this.enum_type_gaz_lame_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_gaz_lame_idSpecified {
            get {
                return this.enum_type_gaz_lame_idFieldSpecified;
            }
            set {
                this.enum_type_gaz_lame_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> epaisseur_lame {
            // Optional double; written only when epaisseur_lameSpecified is true.
            get {
                return this.epaisseur_lameField;
            }
            set {
                this.epaisseur_lameField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool epaisseur_lameSpecified {
            get {
                return this.epaisseur_lameFieldSpecified;
            }
            set {
                // Set true by the serializer when an epaisseur_lame element is read.
                this.epaisseur_lameFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> vitrage_vir {
            // Held as a nullable int, so any integer value round-trips unchanged.
            get {
                return this.vitrage_virField;
            }
            set {
                this.vitrage_virField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool vitrage_virSpecified {
            get {
                return this.vitrage_virFieldSpecified;
            }
            set {
                this.vitrage_virFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_methode_saisie_perf_vitrage_id {
            // Required id; the serializer always writes it, defaulting to 0.
            get {
                return this.enum_methode_saisie_perf_vitrage_idField;
            }
            set {
                this.enum_methode_saisie_perf_vitrage_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_materiaux_menuiserie_id {
            get {
                return this.enum_type_materiaux_menuiserie_idField;
            }
            set {
                this.enum_type_materiaux_menuiserie_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_baie_id {
            // Required and unchecked, like the other non-nullable ids.
            get {
                return this.enum_type_baie_idField;
            }
            set {
                this.enum_type_baie_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_fermeture_id {
            // Optional id; null plus a true flag writes xsi:nil.
            get {
                return this.enum_type_fermeture_idField;
            }
            set {
                this.enum_type_fermeture_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_fermeture_idSpecified {
            get {
                return this.enum_type_fermeture_idFieldSpecified;
            }
            set {
                this.enum_type_fermeture_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_protection_solaire_hors_fermeture {
            get {
                return this.presence_protection_solaire_hors_fermetureField;
            }
            set {
                // Stored as a nullable int, not a bool, so values other than 0 and 1 are kept
                // unchanged.
                this.presence_protection_solaire_hors_fermetureField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_protection_solaire_hors_fermetureSpecified {
            get {
                return this.presence_protection_solaire_hors_fermetureFieldSpecified;
            }
            set {
                this.presence_protection_solaire_hors_fermetureFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_pose_id {
            get {
                return this.enum_type_pose_idField;
            }
            set {
                // Assigning here leaves enum_type_pose_idSpecified unchanged; set both together.
                this.enum_type_pose_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_pose_idSpecified {
            get {
                return this.enum_type_pose_idFieldSpecified;
            }
            set {
                this.enum_type_pose_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_retour_isolation {
            get {
                return this.presence_retour_isolationField;
            }
            set {
                // Same nullable-int-with-flag shape as presence_protection_solaire_hors_fermeture.
                this.presence_retour_isolationField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_retour_isolationSpecified {
            get {
                return this.presence_retour_isolationFieldSpecified;
            }
            set {
                this.presence_retour_isolationFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> presence_joint {
            get {
                return this.presence_jointField;
            }
            set {
                // Optional int; written only when presence_jointSpecified is true.
                this.presence_jointField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_jointSpecified {
            get {
                return this.presence_jointFieldSpecified;
            }
            set {
                this.presence_jointFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_orientation_id {
            // Always written and unchecked; its element closes the serialized record.
            get {
                return this.enum_orientation_idField;
            }
            set {
                this.enum_orientation_idField = value;
            }
        }
    }
}
