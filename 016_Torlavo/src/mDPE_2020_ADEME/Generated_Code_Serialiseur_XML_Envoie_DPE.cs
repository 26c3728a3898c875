/*
 * Plain data classes that XmlSerializer maps to and from the nested elements of an audit XML
 * document, with `audit` as the one root element, in no namespace. Every other class is an
 * anonymous nested type, so it is written only as the content of the parent property's element.
 * Serializing walks the public read/write properties in declaration order and writes elements or
 * attributes from the private backing fields; deserializing fills those fields back in. No class
 * checks or computes anything. Before serializing, callers must set each `...Specified` flag to
 * true for the matching optional number to appear.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class dpeFiche_technique {
        
        /// <summary>
        /// Because int is a value type, this element is always written. An instance whose id was
        /// never set goes out as 0, and a missing element leaves it at 0 when reading.
        /// </summary>
        private int enum_categorie_fiche_technique_idField;
        
        /// <summary>
        /// Holds the items of the wrapper element. Null means no wrapper element is written at all,
        /// while an empty array writes an empty wrapper.
        /// </summary>
        private dpeFiche_techniqueSous_fiche_technique[] sous_fiche_technique_collectionField;
        
        public int enum_categorie_fiche_technique_id {
            get {
                return this.enum_categorie_fiche_technique_idField;
            }
            set {
                this.enum_categorie_fiche_technique_idField = value;
            }
        }
        
        /// <summary>
        /// The serializer writes a `&lt;sous_fiche_technique_collection&gt;` wrapper with one
        /// `&lt;sous_fiche_technique&gt;` child per array entry, in array order. Because IsNullable
        /// is false, a null entry produces no element, so the count read back can be smaller than
        /// the count written.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("sous_fiche_technique", IsNullable=false)]
        public dpeFiche_techniqueSous_fiche_technique[] sous_fiche_technique_collection {
            get {
                return this.sous_fiche_technique_collectionField;
            }
            set {
                this.sous_fiche_technique_collectionField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class dpeFiche_techniqueSous_fiche_technique {
        
        /// <summary>
        /// A string without IsNullable: when null, the `description` element is left out of the
        /// output.
        /// </summary>
        private string descriptionField;
        
        /// <summary>
        /// Kept as text, not a number, so whatever string is assigned is written verbatim with no
        /// parsing or formatting.
        /// </summary>
        private string valeurField;
        
        private string detail_origine_donneeField;
        
        private int enum_origine_donnee_idField;
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public string valeur {
            get {
                return this.valeurField;
            }
            set {
                this.valeurField = value;
            }
        }
        
        /// <summary>
        /// IsNullable=true makes a null value still produce a `detail_origine_donnee` element
        /// marked `xsi:nil="true"`, so the element is present even when empty. Reading such an
        /// element gives null back. This differs from `description` and `valeur`, which vanish when
        /// null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string detail_origine_donnee {
            get {
                return this.detail_origine_donneeField;
            }
            set {
                this.detail_origine_donneeField = value;
            }
        }
        
        /// <summary>
        /// Always written, as 0 if unset, like the other int ids in these classes.
        /// </summary>
        public int enum_origine_donnee_id {
            get {
                return this.enum_origine_donnee_idField;
            }
            set {
                this.enum_origine_donnee_idField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class dpeJustificatif {
        
        private string descriptionField;
        
        /// <summary>
        /// A value-type id with no Specified flag, so every `dpeJustificatif` written carries it,
        /// defaulting to 0.
        /// </summary>
        private int enum_type_justificatif_idField;
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public int enum_type_justificatif_id {
            get {
                return this.enum_type_justificatif_idField;
            }
            set {
                this.enum_type_justificatif_idField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class dpeDescriptif_geste_entretien {
        
        private string descriptionField;
        
        /// <summary>
        /// Always serialized; nothing here limits the value to a known range.
        /// </summary>
        private int enum_picto_geste_entretien_idField;
        
        /// <summary>
        /// Omitted from the output when null, since it has no IsNullable setting.
        /// </summary>
        private string categorie_geste_entretienField;
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public int enum_picto_geste_entretien_id {
            get {
                return this.enum_picto_geste_entretien_idField;
            }
            set {
                this.enum_picto_geste_entretien_idField = value;
            }
        }
        
        public string categorie_geste_entretien {
            get {
                return this.categorie_geste_entretienField;
            }
            set {
                this.categorie_geste_entretienField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class dpeDescriptif_travaux {
        
        /// <summary>
        /// Null omits the `pack_travaux_collection` wrapper, while an empty array writes it with no
        /// children.
        /// </summary>
        private dpeDescriptif_travauxPack_travaux[] pack_travaux_collectionField;
        
        private string commentaire_travauxField;
        
        /// <summary>
        /// Each entry becomes a `&lt;pack_travaux&gt;` child of the `pack_travaux_collection`
        /// wrapper, in array order.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("pack_travaux")]
        public dpeDescriptif_travauxPack_travaux[] pack_travaux_collection {
            get {
                return this.pack_travaux_collectionField;
            }
            set {
                this.pack_travaux_collectionField = value;
            }
        }
        
        public string commentaire_travaux {
            get {
                return this.commentaire_travauxField;
            }
            set {
                this.commentaire_travauxField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class dpeDescriptif_travauxPack_travaux {
        
        /// <summary>
        /// Always written, as 0 if unset.
        /// </summary>
        private int enum_num_pack_travaux_idField;
        
        /// <summary>
        /// The nullable value and its Specified flag below are independent fields. Assigning a
        /// number here does not change the flag.
        /// </summary>
        private System.Nullable<double> conso_5_usages_apres_travauxField;
        
        /// <summary>
        /// Defaults to false, so a new instance writes no `conso_5_usages_apres_travaux` element
        /// until the flag is set.
        /// </summary>
        private bool conso_5_usages_apres_travauxFieldSpecified;
        
        private System.Nullable<double> emission_ges_5_usages_apres_travauxField;
        
        private bool emission_ges_5_usages_apres_travauxFieldSpecified;
        
        private System.Nullable<double> cout_pack_travaux_minField;
        
        private bool cout_pack_travaux_minFieldSpecified;
        
        private System.Nullable<double> cout_pack_travaux_maxField;
        
        private bool cout_pack_travaux_maxFieldSpecified;
        
        private dpeDescriptif_travauxPack_travauxTravaux[] travaux_collectionField;
        
        public int enum_num_pack_travaux_id {
            get {
                return this.enum_num_pack_travaux_idField;
            }
            set {
                this.enum_num_pack_travaux_idField = value;
            }
        }
        
        /// <summary>
        /// Written only when `conso_5_usages_apres_travauxSpecified` is true. If the flag is true
        /// and the value is null, an `xsi:nil` element is written; if it holds a number, that
        /// number is written. Example: value 120.5 with the flag left false writes nothing; with
        /// the flag true it writes
        /// `&lt;conso_5_usages_apres_travaux&gt;120.5&lt;/conso_5_usages_apres_travaux&gt;`.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> conso_5_usages_apres_travaux {
            get {
                return this.conso_5_usages_apres_travauxField;
            }
            set {
                this.conso_5_usages_apres_travauxField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps the flag from being written as its own element. The serializer still
        /// finds it through the `&lt;name&gt;Specified` naming convention: it reads it when
        /// writing, and sets it to true when the element is present while reading.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conso_5_usages_apres_travauxSpecified {
            get {
                return this.conso_5_usages_apres_travauxFieldSpecified;
            }
            set {
                this.conso_5_usages_apres_travauxFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Follows the same rule as the consumption value: the element is emitted only when
        /// `emission_ges_5_usages_apres_travauxSpecified` is true, and as `xsi:nil` when the value
        /// is null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> emission_ges_5_usages_apres_travaux {
            get {
                return this.emission_ges_5_usages_apres_travauxField;
            }
            set {
                this.emission_ges_5_usages_apres_travauxField = value;
            }
        }
        
        /// <summary>
        /// Must be set to true by the caller alongside the value, or the emission figure is dropped
        /// from the output.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool emission_ges_5_usages_apres_travauxSpecified {
            get {
                return this.emission_ges_5_usages_apres_travauxFieldSpecified;
            }
            set {
                this.emission_ges_5_usages_apres_travauxFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// The minimum and maximum costs each have their own flag and value. Nothing in this class
        /// requires both to be present or the minimum to be no larger than the maximum.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_pack_travaux_min {
            get {
                return this.cout_pack_travaux_minField;
            }
            set {
                this.cout_pack_travaux_minField = value;
            }
        }
        
        /// <summary>
        /// Leaving this false omits `cout_pack_travaux_min` even when a value is stored.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_pack_travaux_minSpecified {
            get {
                return this.cout_pack_travaux_minFieldSpecified;
            }
            set {
                this.cout_pack_travaux_minFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Emitted only under `cout_pack_travaux_maxSpecified`, as a number or as `xsi:nil` when
        /// null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_pack_travaux_max {
            get {
                return this.cout_pack_travaux_maxField;
            }
            set {
                this.cout_pack_travaux_maxField = value;
            }
        }
        
        /// <summary>
        /// Set to true on deserialization whenever a `cout_pack_travaux_max` element is present,
        /// including a nil one.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_pack_travaux_maxSpecified {
            get {
                return this.cout_pack_travaux_maxFieldSpecified;
            }
            set {
                this.cout_pack_travaux_maxFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Each entry becomes a `&lt;travaux&gt;` child inside the `travaux_collection` wrapper. A
        /// null array omits the wrapper entirely.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("travaux")]
        public dpeDescriptif_travauxPack_travauxTravaux[] travaux_collection {
            get {
                return this.travaux_collectionField;
            }
            set {
                this.travaux_collectionField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class dpeDescriptif_travauxPack_travauxTravaux {
        
        /// <summary>
        /// Omitted when null, since it has no IsNullable setting.
        /// </summary>
        private string description_travauxField;
        
        /// <summary>
        /// Always written, as 0 if unset.
        /// </summary>
        private int enum_lot_travaux_idField;
        
        private string avertissement_travauxField;
        
        private string performance_recommandeField;
        
        public string description_travaux {
            get {
                return this.description_travauxField;
            }
            set {
                this.description_travauxField = value;
            }
        }
        
        public int enum_lot_travaux_id {
            get {
                return this.enum_lot_travaux_idField;
            }
            set {
                this.enum_lot_travaux_idField = value;
            }
        }
        
        /// <summary>
        /// Null is written as an `xsi:nil` element rather than dropped, unlike the neighbouring
        /// strings.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string avertissement_travaux {
            get {
                return this.avertissement_travauxField;
            }
            set {
                this.avertissement_travauxField = value;
            }
        }
        
        /// <summary>
        /// Stored as free text with no conversion; left out of the output when null.
        /// </summary>
        public string performance_recommande {
            get {
                return this.performance_recommandeField;
            }
            set {
                this.performance_recommandeField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public partial class audit {
        
        /// <summary>
        /// The order of the properties below fixes the order of child elements written under
        /// `&lt;audit&gt;`. Moving a property changes the element order in the produced XML.
        /// </summary>
        private administratif administratifField;
        
        /// <summary>
        /// Null omits the `logement_collection` wrapper; an empty array writes it with no children.
        /// </summary>
        private logement[] logement_collectionField;
        
        private dpe_immeuble dpe_immeubleField;
        
        private auditVue_ensemble_logement vue_ensemble_logementField;
        
        private auditExpertise_auditeur expertise_auditeurField;
        
        private auditFiche_technique[] fiche_technique_collectionField;
        
        private auditJustificatif_audit[] justificatif_audit_collectionField;
        
        /// <summary>
        /// These three fields feed XML attributes of the root element, not child elements.
        /// </summary>
        private string hashkeyField;
        
        private string idField;
        
        private string versionField;
        
        public administratif administratif {
            get {
                return this.administratifField;
            }
            set {
                this.administratifField = value;
            }
        }
        
        /// <summary>
        /// Writes one `&lt;logement&gt;` per entry inside `&lt;logement_collection&gt;`. Because
        /// IsNullable is false, a null entry writes no element.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("logement", IsNullable=false)]
        public logement[] logement_collection {
            get {
                return this.logement_collectionField;
            }
            set {
                this.logement_collectionField = value;
            }
        }
        
        public dpe_immeuble dpe_immeuble {
            get {
                return this.dpe_immeubleField;
            }
            set {
                this.dpe_immeubleField = value;
            }
        }
        
        public auditVue_ensemble_logement vue_ensemble_logement {
            get {
                return this.vue_ensemble_logementField;
            }
            set {
                this.vue_ensemble_logementField = value;
            }
        }
        
        public auditExpertise_auditeur expertise_auditeur {
            get {
                return this.expertise_auditeurField;
            }
            set {
                this.expertise_auditeurField = value;
            }
        }
        
        /// <summary>
        /// Each entry becomes a `&lt;fiche_technique&gt;` child inside
        /// `fiche_technique_collection`.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("fiche_technique")]
        public auditFiche_technique[] fiche_technique_collection {
            get {
                return this.fiche_technique_collectionField;
            }
            set {
                this.fiche_technique_collectionField = value;
            }
        }
        
        /// <summary>
        /// Each entry becomes a `&lt;justificatif_audit&gt;` child inside
        /// `justificatif_audit_collection`.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("justificatif_audit")]
        public auditJustificatif_audit[] justificatif_audit_collection {
            get {
                return this.justificatif_audit_collectionField;
            }
            set {
                this.justificatif_audit_collectionField = value;
            }
        }
        
        /// <summary>
        /// Written as an attribute on `&lt;audit&gt;`; a null value leaves the attribute out. The
        /// string is stored as given, and nothing in this class computes or checks it.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string hashkey {
            get {
                return this.hashkeyField;
            }
            set {
                this.hashkeyField = value;
            }
        }
        
        /// <summary>
        /// Written as an attribute on the root element; omitted when null.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string id {
            get {
                return this.idField;
            }
            set {
                this.idField = value;
            }
        }
        
        /// <summary>
        /// Written as a root attribute, carried as plain text; omitted when null.
        /// </summary>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string version {
            get {
                return this.versionField;
            }
            set {
                this.versionField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class auditVue_ensemble_logement {
        
        /// <summary>
        /// Each of the three arrays gets its own wrapper element under `vue_ensemble_logement`. A
        /// null array omits its wrapper.
        /// </summary>
        private auditVue_ensemble_logementDescription_du_bien[] description_du_bien_collectionField;
        
        private auditVue_ensemble_logementDescriptif_enveloppe[] descriptif_enveloppe_collectionField;
        
        private auditVue_ensemble_logementDescriptif_equipements[] descriptif_equipements_collectionField;
        
        /// <summary>
        /// Writes `&lt;description_du_bien&gt;` items inside the wrapper. Null entries are skipped
        /// because IsNullable is false.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("description_du_bien", IsNullable=false)]
        public auditVue_ensemble_logementDescription_du_bien[] description_du_bien_collection {
            get {
                return this.description_du_bien_collectionField;
            }
            set {
                this.description_du_bien_collectionField = value;
            }
        }
        
        /// <summary>
        /// Writes `&lt;descriptif_enveloppe&gt;` items, skipping null entries.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("descriptif_enveloppe", IsNullable=false)]
        public auditVue_ensemble_logementDescriptif_enveloppe[] descriptif_enveloppe_collection {
            get {
                return this.descriptif_enveloppe_collectionField;
            }
            set {
                this.descriptif_enveloppe_collectionField = value;
            }
        }
        
        /// <summary>
        /// Writes `&lt;descriptif_equipements&gt;` items, skipping null entries.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("descriptif_equipements", IsNullable=false)]
        public auditVue_ensemble_logementDescriptif_equipements[] descriptif_equipements_collection {
            get {
                return this.descriptif_equipements_collectionField;
            }
            set {
                this.descriptif_equipements_collectionField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class auditVue_ensemble_logementDescription_du_bien {
        
        /// <summary>
        /// Always written, as 0 if unset.
        /// </summary>
        private int enum_rubrique_description_idField;
        
        private string descriptionField;
        
        public int enum_rubrique_description_id {
            get {
                return this.enum_rubrique_description_idField;
            }
            set {
                this.enum_rubrique_description_idField = value;
            }
        }
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class auditVue_ensemble_logementDescriptif_enveloppe {
        
        /// <summary>
        /// Omitted from the output when null.
        /// </summary>
        private string nomField;
        
        private string descriptionField;
        
        /// <summary>
        /// Always serialized, defaulting to 0.
        /// </summary>
        private int enum_categorie_descriptif_enveloppe_idField;
        
        /// <summary>
        /// An int with no range check: any value assigned, including negatives, is written
        /// unchanged, and a missing element reads back as 0.
        /// </summary>
        private int qualite_isolField;
        
        public string nom {
            get {
                return this.nomField;
            }
            set {
                this.nomField = value;
            }
        }
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public int enum_categorie_descriptif_enveloppe_id {
            get {
                return this.enum_categorie_descriptif_enveloppe_idField;
            }
            set {
                this.enum_categorie_descriptif_enveloppe_idField = value;
            }
        }
        
        public int qualite_isol {
            get {
                return this.qualite_isolField;
            }
            set {
                this.qualite_isolField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class auditVue_ensemble_logementDescriptif_equipements {
        
        private string descriptionField;
        
        /// <summary>
        /// Paired with the nil-able property below, which keeps its element present even when the
        /// text is null.
        /// </summary>
        private string description_etat_systemeField;
        
        private int enum_categorie_descriptif_sys_idField;
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        /// <summary>
        /// Null is written as `&lt;description_etat_systeme xsi:nil="true" /&gt;` and read back as
        /// null, so consumers see an explicit empty state rather than a missing element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description_etat_systeme {
            get {
                return this.description_etat_systemeField;
            }
            set {
                this.description_etat_systemeField = value;
            }
        }
        
        /// <summary>
        /// Always written, as 0 if unset.
        /// </summary>
        public int enum_categorie_descriptif_sys_id {
            get {
                return this.enum_categorie_descriptif_sys_idField;
            }
            set {
                this.enum_categorie_descriptif_sys_idField = value;
            }
        }
    }
}
