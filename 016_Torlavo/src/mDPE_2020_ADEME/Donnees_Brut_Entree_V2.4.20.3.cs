/*
 * Defines plain data classes that the .NET XmlSerializer maps to and from XML, where each public
 * property becomes a child element and each class matches an anonymous schema type. The two
 * plancher_haut classes hold scalar values only. logementEnveloppeBaie_vitree only links three
 * nested objects, so a document is read or written as a tree of these instances. Optional values
 * pair a Nullable property with an XmlIgnore'd bool ...Specified companion, which the serializer
 * checks before writing the element and sets after reading it. No member validates or computes
 * anything, so callers keep each value consistent with its flag.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    
    /// <summary>
    /// Serializable allows runtime serialization, and DebuggerStepThrough makes the debugger skip
    /// over these accessors. DesignerCategory keeps designers in code view. AnonymousType means the
    /// XML type has no name of its own, so the enclosing element alone identifies it.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePlancher_hautDonnee_entree {
        
        /// <summary>
        /// No backing field has an initializer, so a new instance starts with null strings, null
        /// Nullable values, false flags and zero in every plain int and double field.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_lncField;
        
        /// <summary>
        /// Each Nullable field is paired with a ...FieldSpecified bool; the two are stored
        /// separately, and no code here keeps them in step.
        /// </summary>
        private System.Nullable<int> tv_coef_reduction_deperdition_idField;
        
        private bool tv_coef_reduction_deperdition_idFieldSpecified;
        
        /// <summary>
        /// Same pairing for doubles: the Nullable holds the number, and the bool alone decides
        /// whether it appears in the output.
        /// </summary>
        private System.Nullable<double> surface_aiuField;
        
        private bool surface_aiuFieldSpecified;
        
        private System.Nullable<double> surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// Plain int and double fields have no companion flag, so they are always written, as 0
        /// when never assigned; a missing element on reading leaves them at 0.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        private double surface_paroi_opaqueField;
        
        private string paroi_lourdeField;
        
        private System.Nullable<double> uph0_saisiField;
        
        private bool uph0_saisiFieldSpecified;
        
        private System.Nullable<int> tv_uph0_idField;
        
        private bool tv_uph0_idFieldSpecified;
        
        private int enum_type_plancher_haut_idField;
        
        private int enum_methode_saisie_u0_idField;
        
        private System.Nullable<double> uph_saisiField;
        
        private bool uph_saisiFieldSpecified;
        
        private int enum_type_isolation_idField;
        
        private System.Nullable<int> enum_periode_isolation_idField;
        
        private bool enum_periode_isolation_idFieldSpecified;
        
        private System.Nullable<double> resistance_isolationField;
        
        private bool resistance_isolationFieldSpecified;
        
        private System.Nullable<double> epaisseur_isolationField;
        
        private bool epaisseur_isolationFieldSpecified;
        
        private System.Nullable<int> tv_uph_idField;
        
        private bool tv_uph_idFieldSpecified;
        
        private int enum_methode_saisie_u_idField;
        
        private int enum_etat_composant_idField;

        /// <summary>
        /// IsNullable=true makes a null description be written as an element marked xsi:nil="true"
        /// instead of being left out, and such an element reads back as null.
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
        /// Without IsNullable, a null reference is simply omitted from the output, so on reading a
        /// null and an absent element cannot be told apart.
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
        public string reference_lnc {
            get {
                return this.reference_lncField;
            }
            set {
                this.reference_lncField = value;
            }
        }
        
        /// <summary>
        /// When writing, the companion flag is checked first. With
        /// tv_coef_reduction_deperdition_idSpecified false the element is skipped even when a value
        /// is set. With it true and the value null, an xsi:nil element is written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_coef_reduction_deperdition_id {
            get {
                return this.tv_coef_reduction_deperdition_idField;
            }
            set {
                this.tv_coef_reduction_deperdition_idField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML. The serializer matches it to the
        /// property above by the Specified suffix and sets it to true when that element is present
        /// in the input.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_coef_reduction_deperdition_idSpecified {
            get {
                return this.tv_coef_reduction_deperdition_idFieldSpecified;
            }
            set {
                this.tv_coef_reduction_deperdition_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Callers must set both the value and its flag. For example, setting surface_aiu = 12.5
        /// but leaving surface_aiuSpecified false writes no surface_aiu element at all.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_aiu {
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
        public System.Nullable<double> surface_aue {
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_cfg_isolation_lnc_id {
            get {
                return this.enum_cfg_isolation_lnc_idField;
            }
            set {
                this.enum_cfg_isolation_lnc_idField = value;
            }
        }
        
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
        /// Required int with no flag; it is written in every output, and its value is not checked
        /// against any list here.
        /// </summary>
        public int enum_type_adjacence_id {
            get {
                return this.enum_type_adjacence_idField;
            }
            set {
                this.enum_type_adjacence_idField = value;
            }
        }
        
        /// <summary>
        /// Required double that is serialized in every output, even if the caller never filled it.
        /// </summary>
        public double surface_paroi_opaque {
            get {
                return this.surface_paroi_opaqueField;
            }
            set {
                this.surface_paroi_opaqueField = value;
            }
        }
        
        /// <summary>
        /// paroi_lourde is typed as string rather than bool, so the XML text is kept exactly as
        /// read and is not parsed or checked here.
        /// </summary>
        public string paroi_lourde {
            get {
                return this.paroi_lourdeField;
            }
            set {
                this.paroi_lourdeField = value;
            }
        }
        
        /// <summary>
        /// uph0_saisi and tv_uph0_id each keep their own flag, and nothing here requires one, both
        /// or neither to be present, so any combination can be written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uph0_saisi {
            get {
                return this.uph0_saisiField;
            }
            set {
                this.uph0_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uph0_saisiSpecified {
            get {
                return this.uph0_saisiFieldSpecified;
            }
            set {
                this.uph0_saisiFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_uph0_id {
            get {
                return this.tv_uph0_idField;
            }
            set {
                this.tv_uph0_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_uph0_idSpecified {
            get {
                return this.tv_uph0_idFieldSpecified;
            }
            set {
                this.tv_uph0_idFieldSpecified = value;
            }
        }
        
        public int enum_type_plancher_haut_id {
            get {
                return this.enum_type_plancher_haut_idField;
            }
            set {
                this.enum_type_plancher_haut_idField = value;
            }
        }
        
        /// <summary>
        /// Plain int, unlike the optional ids around it, so zero is written when it is unset.
        /// </summary>
        public int enum_methode_saisie_u0_id {
            get {
                return this.enum_methode_saisie_u0_idField;
            }
            set {
                this.enum_methode_saisie_u0_idField = value;
            }
        }
        
        /// <summary>
        /// uph_saisi and tv_uph_id each follow the same value-plus-flag rule and are independent of
        /// each other, like the uph0 pair above.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uph_saisi {
            get {
                return this.uph_saisiField;
            }
            set {
                this.uph_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uph_saisiSpecified {
            get {
                return this.uph_saisiFieldSpecified;
            }
            set {
                this.uph_saisiFieldSpecified = value;
            }
        }
        
        public int enum_type_isolation_id {
            get {
                return this.enum_type_isolation_idField;
            }
            set {
                this.enum_type_isolation_idField = value;
            }
        }
        
        /// <summary>
        /// Optional id; for it to be written, enum_periode_isolation_idSpecified must be true, and
        /// a true flag with a null value yields xsi:nil.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_periode_isolation_id {
            get {
                return this.enum_periode_isolation_idField;
            }
            set {
                this.enum_periode_isolation_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_periode_isolation_idSpecified {
            get {
                return this.enum_periode_isolation_idFieldSpecified;
            }
            set {
                this.enum_periode_isolation_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// resistance_isolation and epaisseur_isolation are separate optional values, and any of
        /// the four set/unset combinations can be stored and serialized.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> resistance_isolation {
            get {
                return this.resistance_isolationField;
            }
            set {
                this.resistance_isolationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool resistance_isolationSpecified {
            get {
                return this.resistance_isolationFieldSpecified;
            }
            set {
                this.resistance_isolationFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> epaisseur_isolation {
            get {
                return this.epaisseur_isolationField;
            }
            set {
                this.epaisseur_isolationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool epaisseur_isolationSpecified {
            get {
                return this.epaisseur_isolationFieldSpecified;
            }
            set {
                this.epaisseur_isolationFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_uph_id {
            get {
                return this.tv_uph_idField;
            }
            set {
                this.tv_uph_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_uph_idSpecified {
            get {
                return this.tv_uph_idFieldSpecified;
            }
            set {
                this.tv_uph_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Required int; a missing element on reading leaves it at 0 rather than raising an error.
        /// </summary>
        public int enum_methode_saisie_u_id {
            get {
                return this.enum_methode_saisie_u_idField;
            }
            set {
                this.enum_methode_saisie_u_idField = value;
            }
        }
        
        /// <summary>
        /// Last required member of the class; like the other plain ints it is always present in the
        /// written XML.
        /// </summary>
        public int enum_etat_composant_id {
            get {
                return this.enum_etat_composant_idField;
            }
            set {
                this.enum_etat_composant_idField = value;
            }
        }
    }

    /// <summary>
    /// Same attribute set as the input class above, so this class also maps to an anonymous XML
    /// type nested under its parent element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class logementEnveloppePlancher_hautDonnee_intermediaire {
        
        /// <summary>
        /// b and uph are plain doubles, so they are always serialized; only uph0 below is optional.
        /// </summary>
        private double bField;
        
        private double uphField;
        
        private System.Nullable<double> uph0Field;
        
        private bool uph0FieldSpecified;

        public double b {
            get {
                return this.bField;
            }
            set {
                this.bField = value;
            }
        }
        
        public double uph {
            get {
                return this.uphField;
            }
            set {
                this.uphField = value;
            }
        }
        
        /// <summary>
        /// A null uph0 with uph0Specified true is written as xsi:nil, while uph0Specified false
        /// drops the element whatever the value.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uph0 {
            get {
                return this.uph0Field;
            }
            set {
                this.uph0Field = value;
            }
        }
        
        /// <summary>
        /// Set to true by the serializer when a uph0 element is read; code that builds the object
        /// must set it itself.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uph0Specified {
            get {
                return this.uph0FieldSpecified;
            }
            set {
                this.uph0FieldSpecified = value;
            }
        }
    }

    /// <summary>
    /// Container that only groups three nested objects. Reading or writing it recurses into each
    /// referenced class, and those classes carry their own element rules.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class logementEnveloppeBaie_vitree {
        
        /// <summary>
        /// donnee_entree and donnee_intermediaire lack IsNullable, so leaving either one null drops
        /// its element from the output.
        /// </summary>
        private logementEnveloppeBaie_vitreeDonnee_entree donnee_entreeField;
        
        private logementEnveloppeBaie_vitreeDonnee_intermediaire donnee_intermediaireField;
        
        private logementEnveloppeBaie_vitreeBaie_vitree_double_fenetre baie_vitree_double_fenetreField;

        public logementEnveloppeBaie_vitreeDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementEnveloppeBaie_vitreeDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
        
        /// <summary>
        /// IsNullable=true means a null baie_vitree_double_fenetre is written as an xsi:nil
        /// element, so the element's presence in the XML does not imply an object, and a nil
        /// element reads back as null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public logementEnveloppeBaie_vitreeBaie_vitree_double_fenetre baie_vitree_double_fenetre {
            get {
                return this.baie_vitree_double_fenetreField;
            }
            set {
                this.baie_vitree_double_fenetreField = value;
            }
        }
    }
}
