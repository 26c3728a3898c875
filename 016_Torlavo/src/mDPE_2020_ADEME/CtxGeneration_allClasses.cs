/*
 * Defines plain data classes that System.Xml.Serialization.XmlSerializer maps to and from XML
 * elements; they only store values, so any checking of codes, years or surfaces has to happen in
 * the code that fills or reads them. dpe_immeuble is the only class marked as a root element; the
 * others are reached as nested element types, for example dpeTertiaire pointing to its general
 * characteristics, its consumption summary and its list of consumption lines. Optional numeric
 * elements use a nullable value plus a companion bool ending in Specified, which the serializer
 * consults to decide whether the element is written at all. Two classes keep their child content
 * as raw XmlElement arrays, so that content is carried through a read and a later write without a
 * typed model.
 */
namespace Torlavo.mDPE_2020_ADEME {
    /// <summary>
    /// Holds one double and several int codes for an inline (anonymous) schema type;
    /// DebuggerStepThrough here and on every class below makes the debugger step over the trivial
    /// accessors, and Serializable lets runtime serializers copy all private fields, including the
    /// Specified flags.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufSortieQualite_isolation {
        
        /// <summary>
        /// Non-nullable and without a Specified companion, so the element is written on every
        /// serialization; an instance whose property was never set writes 0 rather than leaving the
        /// element out.
        /// </summary>
        private double ubatField;
        
        /// <summary>
        /// Like ubat, this int and the other non-nullable ints below are always emitted, so a
        /// missing value cannot be told apart from a real 0 once serialized.
        /// </summary>
        private int qualite_isol_enveloppeField;
        
        private int qualite_isol_murField;
        
        /// <summary>
        /// Value half of an optional pair; whether it appears in the XML depends on the Specified
        /// flag below, not on whether this is null.
        /// </summary>
        private int? qualite_isol_plancher_haut_toit_terrasseField;
        
        /// <summary>
        /// Specified half of the pair: false means the element is omitted whatever the value; true
        /// with a null value writes the element with xsi:nil="true"; true with 3 writes the element
        /// containing 3. When reading, the serializer sets the flag to true if it meets the
        /// element.
        /// </summary>
        private bool qualite_isol_plancher_haut_toit_terrasseFieldSpecified;
        
        private int? qualite_isol_plancher_haut_comble_perduField;
        
        private bool qualite_isol_plancher_haut_comble_perduFieldSpecified;
        
        private int? qualite_isol_plancher_haut_comble_amenageField;
        
        private bool qualite_isol_plancher_haut_comble_amenageFieldSpecified;
        
        private int? qualite_isol_plancher_basField;
        
        private bool qualite_isol_plancher_basFieldSpecified;
        
        private int qualite_isol_menuiserieField;
        
        public double ubat {
            get {
                return this.ubatField;
            }
            set {
                this.ubatField = value;
            }
        }
        
        public int qualite_isol_enveloppe {
            get {
                return this.qualite_isol_enveloppeField;
            }
            set {
                this.qualite_isol_enveloppeField = value;
            }
        }
        
        public int qualite_isol_mur {
            get {
                return this.qualite_isol_murField;
            }
            set {
                this.qualite_isol_murField = value;
            }
        }
        
        /// <summary>
        /// Setting this property does not touch the Specified flag, so assigning 2 while leaving
        /// qualite_isol_plancher_haut_toit_terrasseSpecified false still produces no element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? qualite_isol_plancher_haut_toit_terrasse {
            get {
                return this.qualite_isol_plancher_haut_toit_terrasseField;
            }
            set {
                this.qualite_isol_plancher_haut_toit_terrasseField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML; the serializer finds it only by the
        /// property name plus the Specified suffix, so renaming one side without the other breaks
        /// the pairing.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qualite_isol_plancher_haut_toit_terrasseSpecified {
            get {
                return this.qualite_isol_plancher_haut_toit_terrasseFieldSpecified;
            }
            set {
                this.qualite_isol_plancher_haut_toit_terrasseFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same optional pattern as the roof-terrace value: set both this and its Specified flag to
        /// get an element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? qualite_isol_plancher_haut_comble_perdu {
            get {
                return this.qualite_isol_plancher_haut_comble_perduField;
            }
            set {
                this.qualite_isol_plancher_haut_comble_perduField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qualite_isol_plancher_haut_comble_perduSpecified {
            get {
                return this.qualite_isol_plancher_haut_comble_perduFieldSpecified;
            }
            set {
                this.qualite_isol_plancher_haut_comble_perduFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same optional pattern; nullable with IsNullable=true, so a Specified but null value is
        /// written as an explicit nil element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? qualite_isol_plancher_haut_comble_amenage {
            get {
                return this.qualite_isol_plancher_haut_comble_amenageField;
            }
            set {
                this.qualite_isol_plancher_haut_comble_amenageField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qualite_isol_plancher_haut_comble_amenageSpecified {
            get {
                return this.qualite_isol_plancher_haut_comble_amenageFieldSpecified;
            }
            set {
                this.qualite_isol_plancher_haut_comble_amenageFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same optional pattern as the three values above; this one and its flag must be changed
        /// together when adding or removing the element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? qualite_isol_plancher_bas {
            get {
                return this.qualite_isol_plancher_basField;
            }
            set {
                this.qualite_isol_plancher_basField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qualite_isol_plancher_basSpecified {
            get {
                return this.qualite_isol_plancher_basFieldSpecified;
            }
            set {
                this.qualite_isol_plancher_basFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Required like qualite_isol_enveloppe and qualite_isol_mur; it has no Specified flag, so
        /// it cannot be left out of the output.
        /// </summary>
        public int qualite_isol_menuiserie {
            get {
                return this.qualite_isol_menuiserieField;
            }
            set {
                this.qualite_isol_menuiserieField = value;
            }
        }
    }
    
    /// <summary>
    /// Keeps its whole child content untyped: with no other members, XmlAnyElement receives every
    /// child element in document order, and serializing writes those elements back unchanged inside
    /// this element.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufRset {
        
        private System.Xml.XmlElement[] anyField;
        
        /// <summary>
        /// Only child elements are collected here, not attributes or text; callers must navigate
        /// the XmlElement nodes themselves to get values.
        /// </summary>
        [System.Xml.Serialization.XmlAnyElementAttribute()]
        public System.Xml.XmlElement[] Any {
            get {
                return this.anyField;
            }
            set {
                this.anyField = value;
            }
        }
    }
    
    /// <summary>
    /// Same shape as dpeLogement_neufRset, but a separate type, so a change to one of the two
    /// leaves the other as it is.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufRsee {
        
        private System.Xml.XmlElement[] anyField;
        
        [System.Xml.Serialization.XmlAnyElementAttribute()]
        public System.Xml.XmlElement[] Any {
            get {
                return this.anyField;
            }
            set {
                this.anyField = value;
            }
        }
    }
    
    /// <summary>
    /// Groups three parts of the tertiary section; each is a reference, and how a null is written
    /// differs per property as noted below.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeTertiaire {
        
        /// <summary>
        /// No IsNullable setting, so a null value omits the caracteristique_generale element
        /// entirely instead of writing a nil marker.
        /// </summary>
        private dpeTertiaireCaracteristique_generale caracteristique_generaleField;
        
        private dpeTertiaireBilan_consommation bilan_consommationField;
        
        private dpeTertiaireConsommation[] consommation_collectionField;
        
        public dpeTertiaireCaracteristique_generale caracteristique_generale {
            get {
                return this.caracteristique_generaleField;
            }
            set {
                this.caracteristique_generaleField = value;
            }
        }
        
        /// <summary>
        /// IsNullable=true, so unlike caracteristique_generale a null here is written as an empty
        /// element carrying xsi:nil="true".
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public dpeTertiaireBilan_consommation bilan_consommation {
            get {
                return this.bilan_consommationField;
            }
            set {
                this.bilan_consommationField = value;
            }
        }
        
        /// <summary>
        /// Serialized as a wrapper element named consommation_collection holding one consommation
        /// element per array entry; a null array omits the wrapper, while an empty array writes an
        /// empty wrapper.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("consommation")]
        public dpeTertiaireConsommation[] consommation_collection {
            get {
                return this.consommation_collectionField;
            }
            set {
                this.consommation_collectionField = value;
            }
        }
    }
    
    /// <summary>
    /// Mixes required codes and numbers with optional nullable pairs; a new instance with only
    /// surface_utile = 120.5 set writes the four required elements (three of them as 0) and none of
    /// the optional ones.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeTertiaireCaracteristique_generale {
        
        /// <summary>
        /// Required code; the int carries no range check, so any integer, including 0, is accepted
        /// and written.
        /// </summary>
        private int enum_usage_fonctionnel_batiment_idField;
        
        /// <summary>
        /// Optional code using the nullable-plus-Specified pairing; it appears only when
        /// enum_categorie_erp_idSpecified is true.
        /// </summary>
        private int? enum_categorie_erp_idField;
        
        private bool enum_categorie_erp_idFieldSpecified;
        
        /// <summary>
        /// Required code, always written even when left at its default of 0.
        /// </summary>
        private int enum_methode_application_dpe_ter_idField;
        
        /// <summary>
        /// Optional code; it is written only when enum_sous_modele_dpe_ter_idSpecified is true, as
        /// a value or, if null, as a nil element.
        /// </summary>
        private int? enum_sous_modele_dpe_ter_idField;
        
        private bool enum_sous_modele_dpe_ter_idFieldSpecified;
        
        /// <summary>
        /// Required double, always written; negative or zero values are not rejected here.
        /// </summary>
        private double surface_utileField;
        
        /// <summary>
        /// Optional double with the same pairing; leaving shonSpecified false omits it even if a
        /// value is assigned.
        /// </summary>
        private double? shonField;
        
        private bool shonFieldSpecified;
        
        /// <summary>
        /// Optional count; null with nombre_occupantSpecified true writes a nil element rather than
        /// 0.
        /// </summary>
        private int? nombre_occupantField;
        
        private bool nombre_occupantFieldSpecified;
        
        /// <summary>
        /// Required code, written as 0 on a fresh instance.
        /// </summary>
        private int enum_periode_construction_idField;
        
        /// <summary>
        /// Optional year; a year such as 1975 appears only when annee_constructionSpecified is also
        /// set to true.
        /// </summary>
        private int? annee_constructionField;
        
        private bool annee_constructionFieldSpecified;
        
        public int enum_usage_fonctionnel_batiment_id {
            get {
                return this.enum_usage_fonctionnel_batiment_idField;
            }
            set {
                this.enum_usage_fonctionnel_batiment_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? enum_categorie_erp_id {
            get {
                return this.enum_categorie_erp_idField;
            }
            set {
                this.enum_categorie_erp_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_categorie_erp_idSpecified {
            get {
                return this.enum_categorie_erp_idFieldSpecified;
            }
            set {
                this.enum_categorie_erp_idFieldSpecified = value;
            }
        }
        
        public int enum_methode_application_dpe_ter_id {
            get {
                return this.enum_methode_application_dpe_ter_idField;
            }
            set {
                this.enum_methode_application_dpe_ter_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? enum_sous_modele_dpe_ter_id {
            get {
                return this.enum_sous_modele_dpe_ter_idField;
            }
            set {
                this.enum_sous_modele_dpe_ter_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_sous_modele_dpe_ter_idSpecified {
            get {
                return this.enum_sous_modele_dpe_ter_idFieldSpecified;
            }
            set {
                this.enum_sous_modele_dpe_ter_idFieldSpecified = value;
            }
        }
        
        public double surface_utile {
            get {
                return this.surface_utileField;
            }
            set {
                this.surface_utileField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public double? shon {
            get {
                return this.shonField;
            }
            set {
                this.shonField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool shonSpecified {
            get {
                return this.shonFieldSpecified;
            }
            set {
                this.shonFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? nombre_occupant {
            get {
                return this.nombre_occupantField;
            }
            set {
                this.nombre_occupantField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_occupantSpecified {
            get {
                return this.nombre_occupantFieldSpecified;
            }
            set {
                this.nombre_occupantFieldSpecified = value;
            }
        }
        
        public int enum_periode_construction_id {
            get {
                return this.enum_periode_construction_idField;
            }
            set {
                this.enum_periode_construction_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? annee_construction {
            get {
                return this.annee_constructionField;
            }
            set {
                this.annee_constructionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool annee_constructionSpecified {
            get {
                return this.annee_constructionFieldSpecified;
            }
            set {
                this.annee_constructionFieldSpecified = value;
            }
        }
    }
    
    /// <summary>
    /// Consumption summary with two string classes and two doubles; the strings are written only
    /// when non-null, the doubles always.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeTertiaireBilan_consommation {
        
        /// <summary>
        /// Stored as free text with no check of its content; a null omits the element because no
        /// IsNullable is set.
        /// </summary>
        private string classe_conso_energieField;
        
        /// <summary>
        /// Same handling as classe_conso_energie: any string, omitted when null.
        /// </summary>
        private string classe_emission_gesField;
        
        /// <summary>
        /// Always written; 0 is indistinguishable from an unset value after serialization.
        /// </summary>
        private double conso_energie_primaireField;
        
        /// <summary>
        /// Always written, like conso_energie_primaire above.
        /// </summary>
        private double emission_gesField;
        
        public string classe_conso_energie {
            get {
                return this.classe_conso_energieField;
            }
            set {
                this.classe_conso_energieField = value;
            }
        }
        
        public string classe_emission_ges {
            get {
                return this.classe_emission_gesField;
            }
            set {
                this.classe_emission_gesField = value;
            }
        }
        
        public double conso_energie_primaire {
            get {
                return this.conso_energie_primaireField;
            }
            set {
                this.conso_energie_primaireField = value;
            }
        }
        
        public double emission_ges {
            get {
                return this.emission_gesField;
            }
            set {
                this.emission_gesField = value;
            }
        }
    }
    
    /// <summary>
    /// One line of the consumption list held in dpeTertiaire.consommation_collection; all numeric
    /// members except the year are required.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeTertiaireConsommation {
        
        /// <summary>
        /// Required double; no unit or range is enforced by this class.
        /// </summary>
        private double conso_energie_finaleField;
        
        private double conso_energie_primaireField;
        
        /// <summary>
        /// Required codes here and in enum_type_energie_id; both are written as 0 if never
        /// assigned.
        /// </summary>
        private int enum_type_usage_idField;
        
        private int enum_type_energie_idField;
        
        /// <summary>
        /// Required double written on every serialization, even when no cost is known.
        /// </summary>
        private double frais_annuels_energieField;
        
        /// <summary>
        /// Optional year; it follows the Specified pairing, so an instance built in code shows no
        /// year until annee_consommationSpecified is set to true.
        /// </summary>
        private int? annee_consommationField;
        
        private bool annee_consommationFieldSpecified;
        
        public double conso_energie_finale {
            get {
                return this.conso_energie_finaleField;
            }
            set {
                this.conso_energie_finaleField = value;
            }
        }
        
        public double conso_energie_primaire {
            get {
                return this.conso_energie_primaireField;
            }
            set {
                this.conso_energie_primaireField = value;
            }
        }
        
        public int enum_type_usage_id {
            get {
                return this.enum_type_usage_idField;
            }
            set {
                this.enum_type_usage_idField = value;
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
        
        public double frais_annuels_energie {
            get {
                return this.frais_annuels_energieField;
            }
            set {
                this.frais_annuels_energieField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? annee_consommation {
            get {
                return this.annee_consommationField;
            }
            set {
                this.annee_consommationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool annee_consommationSpecified {
            get {
                return this.annee_consommationFieldSpecified;
            }
            set {
                this.annee_consommationFieldSpecified = value;
            }
        }
    }
    
    /// <summary>
    /// The only root-capable class: with no ElementName given, the root element takes the class
    /// name, and Namespace="" means it is written and expected without an XML namespace.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class dpe_immeuble {
        
        /// <summary>
        /// Null omits the wrapper element; an empty array writes an empty
        /// logement_visite_collection wrapper.
        /// </summary>
        private dpe_immeubleLogement_visite[] logement_visite_collectionField;
        
        /// <summary>
        /// Each entry becomes a logement_visite element inside the wrapper; IsNullable=false means
        /// entries are never written with an xsi:nil marker.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("logement_visite", IsNullable=false)]
        public dpe_immeubleLogement_visite[] logement_visite_collection {
            get {
                return this.logement_visite_collectionField;
            }
            set {
                this.logement_visite_collectionField = value;
            }
        }
    }
    
    /// <summary>
    /// One visited dwelling: a free-text description plus three required numeric members that are
    /// always written.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpe_immeubleLogement_visite {
        
        /// <summary>
        /// Omitted from the output when null, since no IsNullable is set; an empty string still
        /// writes an empty element.
        /// </summary>
        private string descriptionField;
        
        /// <summary>
        /// Required code, written as 0 on a new instance; no check ties it to any list of allowed
        /// values.
        /// </summary>
        private int enum_position_etage_logement_idField;
        
        private int enum_typologie_logement_idField;
        
        /// <summary>
        /// Required double; the class does not check that it is positive.
        /// </summary>
        private double surface_habitable_logementField;
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public int enum_position_etage_logement_id {
            get {
                return this.enum_position_etage_logement_idField;
            }
            set {
                this.enum_position_etage_logement_idField = value;
            }
        }
        
        public int enum_typologie_logement_id {
            get {
                return this.enum_typologie_logement_idField;
            }
            set {
                this.enum_typologie_logement_idField = value;
            }
        }
        
        public double surface_habitable_logement {
            get {
                return this.surface_habitable_logementField;
            }
            set {
                this.surface_habitable_logementField = value;
            }
        }
    }
    
    /// <summary>
    /// Text description paired with a category code; the code is always written, the description
    /// only when non-null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeDescriptif_enr {
        
        private string descriptionField;
        
        /// <summary>
        /// Required int, so a default 0 is emitted when the caller never sets it.
        /// </summary>
        private int enum_categorie_enr_descriptif_idField;
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public int enum_categorie_enr_descriptif_id {
            get {
                return this.enum_categorie_enr_descriptif_idField;
            }
            set {
                this.enum_categorie_enr_descriptif_idField = value;
            }
        }
    }
    
    /// <summary>
    /// Same two-member shape as dpeDescriptif_enr but a distinct type with its own category
    /// property name, so the two map to different element names.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeDescriptif_simplifie {
        
        private string descriptionField;
        
        /// <summary>
        /// Required int, emitted as 0 when never set, like the category code in dpeDescriptif_enr.
        /// </summary>
        private int enum_categorie_descriptif_simplifie_idField;
        
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public int enum_categorie_descriptif_simplifie_id {
            get {
                return this.enum_categorie_descriptif_simplifie_idField;
            }
            set {
                this.enum_categorie_descriptif_simplifie_idField = value;
            }
        }
    }
}
