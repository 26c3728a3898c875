/*
 * Carries the input values of one serialized element for XmlSerializer: three strings, three plain
 * ints and nine optional numeric members. Each optional member is a nullable value paired with a
 * private bool exposed through an XmlIgnore'd ...Specified property. The serializer checks that
 * flag to decide whether to emit the element, and sets it when it reads one. Strings are emitted
 * as xsi:nil when null, and plain ints are always emitted. The class has no logic of its own, so
 * the code that fills it must keep each value in step with its flag.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePorteDonnee_entree {
        
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_paroiField;
        
        /// <summary>
        /// Backing pair for enum_cfg_isolation_lnc_id: the int? holds the value or null, and the
        /// bool beside it decides whether the element exists in the XML at all. The two change
        /// independently.
        /// </summary>
        private int? enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// Non-nullable with no flag, so it defaults to 0 and is always serialized.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        /// <summary>
        /// The three surfaces below follow the same two-field pattern as enum_cfg_isolation_lnc_id.
        /// </summary>
        private double? surface_aiuField;
        
        private bool surface_aiuFieldSpecified;
        
        private double? surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private double? surface_porteField;
        
        private bool surface_porteFieldSpecified;
        
        private int enum_methode_saisie_uporte_idField;
        
        private int enum_type_porte_idField;
        
        /// <summary>
        /// nb_porte is a double?, not an int?, so a fractional count such as 1.5 round-trips
        /// unchanged.
        /// </summary>
        private double? nb_porteField;
        
        private bool nb_porteFieldSpecified;
        
        private double? largeur_dormantField;
        
        private bool largeur_dormantFieldSpecified;
        
        private int? presence_retour_isolationField;
        
        private bool presence_retour_isolationFieldSpecified;
        
        private int? presence_jointField;
        
        private bool presence_jointFieldSpecified;
        
        private int? enum_type_pose_idField;
        
        private bool enum_type_pose_idFieldSpecified;
        
        /// <summary>
        /// IsNullable=true on description, reference and reference_paroi means a null string is
        /// written as an empty element carrying xsi:nil="true" instead of being left out.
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_paroi {
            get {
                return this.reference_paroiField;
            }
            set {
                this.reference_paroiField = value;
            }
        }
        
        /// <summary>
        /// The value alone does not control output: setting enum_cfg_isolation_lnc_id = 2 while
        /// enum_cfg_isolation_lnc_idSpecified stays false writes no element, and setting the flag
        /// to true while the value is null writes an xsi:nil element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? enum_cfg_isolation_lnc_id {
            get {
                return this.enum_cfg_isolation_lnc_idField;
            }
            set {
                this.enum_cfg_isolation_lnc_idField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps the flag out of the XML. XmlSerializer links it to
        /// enum_cfg_isolation_lnc_id by the Specified name suffix, so both names must change
        /// together for that link to hold.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_cfg_isolation_lnc_idSpecified {
            get {
                return this.enum_cfg_isolation_lnc_idFieldSpecified;
            }
            set {
                this.enum_cfg_isolation_lnc_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Always written; a document without this element still deserializes, leaving 0 here.
        /// </summary>
        public int enum_type_adjacence_id {
            get {
                return this.enum_type_adjacence_idField;
            }
            set {
                this.enum_type_adjacence_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public double? surface_aiu {
            get {
                return this.surface_aiuField;
            }
            set {
                this.surface_aiuField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aiuSpecified {
            get {
                return this.surface_aiuFieldSpecified;
            }
            set {
                this.surface_aiuFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public double? surface_aue {
            get {
                return this.surface_aueField;
            }
            set {
                this.surface_aueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aueSpecified {
            get {
                return this.surface_aueFieldSpecified;
            }
            set {
                this.surface_aueFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Reading a document that has surface_porte but not surface_aiu leaves surface_aiu null
        /// and surface_aiuSpecified false. Checking the flag therefore tells an absent element
        /// apart from one that was present as nil.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public double? surface_porte {
            get {
                return this.surface_porteField;
            }
            set {
                this.surface_porteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_porteSpecified {
            get {
                return this.surface_porteFieldSpecified;
            }
            set {
                this.surface_porteFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// enum_methode_saisie_uporte_id and enum_type_porte_id are plain ints like
        /// enum_type_adjacence_id: always emitted, and 0 when unset.
        /// </summary>
        public int enum_methode_saisie_uporte_id {
            get {
                return this.enum_methode_saisie_uporte_idField;
            }
            set {
                this.enum_methode_saisie_uporte_idField = value;
            }
        }
        
        public int enum_type_porte_id {
            get {
                return this.enum_type_porte_idField;
            }
            set {
                this.enum_type_porte_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public double? nb_porte {
            get {
                return this.nb_porteField;
            }
            set {
                this.nb_porteField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nb_porteSpecified {
            get {
                return this.nb_porteFieldSpecified;
            }
            set {
                this.nb_porteFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// largeur_dormant and the three int? members after it repeat the optional pattern: for
        /// each one, set the matching Specified property to true or the value is dropped on write.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public double? largeur_dormant {
            get {
                return this.largeur_dormantField;
            }
            set {
                this.largeur_dormantField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool largeur_dormantSpecified {
            get {
                return this.largeur_dormantFieldSpecified;
            }
            set {
                this.largeur_dormantFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? presence_retour_isolation {
            get {
                return this.presence_retour_isolationField;
            }
            set {
                this.presence_retour_isolationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_retour_isolationSpecified {
            get {
                return this.presence_retour_isolationFieldSpecified;
            }
            set {
                this.presence_retour_isolationFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? presence_joint {
            get {
                return this.presence_jointField;
            }
            set {
                this.presence_jointField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool presence_jointSpecified {
            get {
                return this.presence_jointFieldSpecified;
            }
            set {
                this.presence_jointFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? enum_type_pose_id {
            get {
                return this.enum_type_pose_idField;
            }
            set {
                this.enum_type_pose_idField = value;
            }
        }
        
        /// <summary>
        /// XmlSerializer sets this to true when it reads an enum_type_pose_id element, including
        /// one that arrives as xsi:nil; before writing, it must be set by hand.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_pose_idSpecified {
            get {
                return this.enum_type_pose_idFieldSpecified;
            }
            set {
                this.enum_type_pose_idFieldSpecified = value;
            }
        }
    }
}
