/*
 * Declares the XML-serializable object graph for one installation record: a
 * logementInstallation_chauffage owns a donnee_entree block, a donnee_intermediaire block, and two
 * arrays of emitter and generator entries, and each emitter is again split into its own
 * donnee_entree and donnee_intermediaire. The classes hold no logic.
 * System.Xml.Serialization.XmlSerializer maps each public property to a child element of the same
 * name, in the order the properties are declared, and rebuilds the graph on read by calling the
 * same setters. Optional numbers pair a Nullable<T> value with an XmlIgnore'd ...Specified flag,
 * which the serializer checks before writing and sets when it reads the element. Every type is
 * partial and marked as an anonymous schema type, so members can be added in another partial
 * declaration without changing element names.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementInstallation_chauffage {
        
        /// <summary>
        /// Input block of the installation; when null, the donnee_entree element is left out on
        /// write, and on read it stays null if the element is absent.
        /// </summary>
        private logementInstallation_chauffageDonnee_entree donnee_entreeField;
        
        /// <summary>
        /// Second block, typed separately from the input block; it has the same null handling as
        /// donnee_entreeField.
        /// </summary>
        private logementInstallation_chauffageDonnee_intermediaire donnee_intermediaireField;
        
        /// <summary>
        /// Emitter entries; the serializer writes a wrapper element emetteur_chauffage_collection
        /// with one emetteur_chauffage child per entry, as set by the XmlArrayItem on the property.
        /// </summary>
        private logementInstallation_chauffageEmetteur_chauffage[] emetteur_chauffage_collectionField;
        
        /// <summary>
        /// Generator entries, wrapped the same way under generateur_chauffage_collection, with
        /// generateur_chauffage as the per-item element.
        /// </summary>
        private logementInstallation_chauffageGenerateur_chauffage[] generateur_chauffage_collectionField;
        
        public logementInstallation_chauffageDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementInstallation_chauffageDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
        
        /// <summary>
        /// IsNullable=false makes a null slot in the array be skipped rather than written as an
        /// xsi:nil item, so writing {a, null, b} and reading it back yields two entries, not three.
        /// A null array omits the wrapper element; on read, an empty wrapper gives a zero-length
        /// array while a missing one leaves the property null.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("emetteur_chauffage", IsNullable=false)]
        public logementInstallation_chauffageEmetteur_chauffage[] emetteur_chauffage_collection {
            get {
                return this.emetteur_chauffage_collectionField;
            }
            set {
                this.emetteur_chauffage_collectionField = value;
            }
        }
        
        /// <summary>
        /// Same wrapping and null-item rules as emetteur_chauffage_collection, with
        /// generateur_chauffage as the item element name.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("generateur_chauffage", IsNullable=false)]
        public logementInstallation_chauffageGenerateur_chauffage[] generateur_chauffage_collection {
            get {
                return this.generateur_chauffage_collectionField;
            }
            set {
                this.generateur_chauffage_collectionField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementInstallation_chauffageDonnee_entree {
        
        /// <summary>
        /// Fields here follow three different write rules: reference types, plain value types, and
        /// Nullable values paired with a Specified flag. Each is described on its property below.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;
        
        /// <summary>
        /// Plain double with no Specified companion. It is always written, as 0 if never set, and
        /// stays 0 when the element is missing on read, so an absent element and an explicit zero
        /// can't be told apart.
        /// </summary>
        private double surface_chauffeeField;
        
        /// <summary>
        /// Value half of a value/flag pair; the flag in the next field, not HasValue, decides
        /// whether the element appears.
        /// </summary>
        private System.Nullable<double> nombre_logement_echantillonField;
        
        private bool nombre_logement_echantillonFieldSpecified;
        
        private double rdimField;
        
        private int nombre_niveau_installation_chField;
        
        private int enum_cfg_installation_ch_idField;
        
        private System.Nullable<double> ratio_virtualisationField;
        
        private bool ratio_virtualisationFieldSpecified;
        
        private System.Nullable<double> coef_ifcField;
        
        private bool coef_ifcFieldSpecified;
        
        private System.Nullable<double> cle_repartition_chField;
        
        private bool cle_repartition_chFieldSpecified;
        
        private int enum_type_installation_idField;
        
        private int enum_methode_calcul_conso_idField;
        
        private System.Nullable<int> enum_methode_saisie_fact_couv_sol_idField;
        
        private bool enum_methode_saisie_fact_couv_sol_idFieldSpecified;
        
        private System.Nullable<int> tv_facteur_couverture_solaire_idField;
        
        private bool tv_facteur_couverture_solaire_idFieldSpecified;
        
        private System.Nullable<double> fch_saisiField;
        
        private bool fch_saisiFieldSpecified;
        
        private int enum_etat_composant_idField;
        
        /// <summary>
        /// With IsNullable=true, a null description is still written, as an empty element carrying
        /// xsi:nil="true", and reading it back gives null again; an empty string instead gives an
        /// element with no content and reads back as an empty string.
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
        /// Without IsNullable, a null reference is omitted from the output rather than written as
        /// nil, and a document lacking the element leaves it null on read.
        /// </summary>
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        public double surface_chauffee {
            get {
                return this.surface_chauffeeField;
            }
            set {
                this.surface_chauffeeField = value;
            }
        }
        
        /// <summary>
        /// Written only when nombre_logement_echantillonSpecified is true. Then a value of 3.0
        /// yields &lt;nombre_logement_echantillon&gt;3&lt;/nombre_logement_echantillon&gt;, and
        /// null yields the element with xsi:nil="true". Assigning a value here does not set the
        /// flag, so code building a document must set both.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> nombre_logement_echantillon {
            get {
                return this.nombre_logement_echantillonField;
            }
            set {
                this.nombre_logement_echantillonField = value;
            }
        }
        
        /// <summary>
        /// Presence flag that XmlSerializer finds through the ...Specified naming convention;
        /// XmlIgnore keeps the flag itself out of the XML. On read the serializer sets it to true
        /// whenever the element is present.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_logement_echantillonSpecified {
            get {
                return this.nombre_logement_echantillonFieldSpecified;
            }
            set {
                this.nombre_logement_echantillonFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Like surface_chauffee, it is always emitted and defaults to 0.
        /// </summary>
        public double rdim {
            get {
                return this.rdimField;
            }
            set {
                this.rdimField = value;
            }
        }
        
        /// <summary>
        /// Non-nullable int that is always written. Element text that isn't an integer makes
        /// deserialization throw rather than fall back to 0.
        /// </summary>
        public int nombre_niveau_installation_ch {
            get {
                return this.nombre_niveau_installation_chField;
            }
            set {
                this.nombre_niveau_installation_chField = value;
            }
        }
        
        /// <summary>
        /// Despite the enum_ prefix this is a plain int, so any integer in Int32 range is accepted;
        /// this type checks it against no list of allowed codes.
        /// </summary>
        public int enum_cfg_installation_ch_id {
            get {
                return this.enum_cfg_installation_ch_idField;
            }
            set {
                this.enum_cfg_installation_ch_idField = value;
            }
        }
        
        /// <summary>
        /// Worked case with a value of 0.5: if ratio_virtualisationSpecified is false, nothing is
        /// written; if it is true, &lt;ratio_virtualisation&gt;0.5&lt;/ratio_virtualisation&gt; is
        /// written; if it is true and the value is null, the element is written with
        /// xsi:nil="true".
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ratio_virtualisation {
            get {
                return this.ratio_virtualisationField;
            }
            set {
                this.ratio_virtualisationField = value;
            }
        }
        
        /// <summary>
        /// Defaults to false, so a freshly constructed instance writes no ratio_virtualisation
        /// element, even after a value is assigned, until this flag is set.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ratio_virtualisationSpecified {
            get {
                return this.ratio_virtualisationFieldSpecified;
            }
            set {
                this.ratio_virtualisationFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same value/flag pattern as ratio_virtualisation. A value of 0 with the flag set is
        /// written as 0, which keeps an explicit zero distinct from an absent element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> coef_ifc {
            get {
                return this.coef_ifcField;
            }
            set {
                this.coef_ifcField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool coef_ifcSpecified {
            get {
                return this.coef_ifcFieldSpecified;
            }
            set {
                this.coef_ifcFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same pattern. Clearing the flag while keeping a value drops the element on the next
        /// write but leaves the value in memory.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cle_repartition_ch {
            get {
                return this.cle_repartition_chField;
            }
            set {
                this.cle_repartition_chField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cle_repartition_chSpecified {
            get {
                return this.cle_repartition_chFieldSpecified;
            }
            set {
                this.cle_repartition_chFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Plain int code with no flag, so it is written as 0 when never assigned.
        /// </summary>
        public int enum_type_installation_id {
            get {
                return this.enum_type_installation_idField;
            }
            set {
                this.enum_type_installation_idField = value;
            }
        }
        
        public int enum_methode_calcul_conso_id {
            get {
                return this.enum_methode_calcul_conso_idField;
            }
            set {
                this.enum_methode_calcul_conso_idField = value;
            }
        }
        
        /// <summary>
        /// Nullable int with a presence flag. A nil element on read gives null with the flag set to
        /// true, while an absent element gives null with the flag false; only the flag tells the
        /// two apart.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_methode_saisie_fact_couv_sol_id {
            get {
                return this.enum_methode_saisie_fact_couv_sol_idField;
            }
            set {
                this.enum_methode_saisie_fact_couv_sol_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_methode_saisie_fact_couv_sol_idSpecified {
            get {
                return this.enum_methode_saisie_fact_couv_sol_idFieldSpecified;
            }
            set {
                this.enum_methode_saisie_fact_couv_sol_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same three states: flag false means absent, flag true with null means nil, and flag true
        /// with a number means the number is written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_facteur_couverture_solaire_id {
            get {
                return this.tv_facteur_couverture_solaire_idField;
            }
            set {
                this.tv_facteur_couverture_solaire_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_facteur_couverture_solaire_idSpecified {
            get {
                return this.tv_facteur_couverture_solaire_idFieldSpecified;
            }
            set {
                this.tv_facteur_couverture_solaire_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Optional double, governed by fch_saisiSpecified. Doubles go through XmlConvert, so NaN
        /// and infinities are written as NaN, INF and -INF instead of failing.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> fch_saisi {
            get {
                return this.fch_saisiField;
            }
            set {
                this.fch_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fch_saisiSpecified {
            get {
                return this.fch_saisiFieldSpecified;
            }
            set {
                this.fch_saisiFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Last element of this block. Since elements follow declaration order, a property added
        /// after this one appears after enum_etat_composant_id in the output, which matters if the
        /// XML is validated against an ordered sequence.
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
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementInstallation_chauffageDonnee_intermediaire {
        
        /// <summary>
        /// besoin_ch, besoin_ch_depensier, conso_ch and conso_ch_depensier are plain doubles and
        /// are always written; production_ch_solaire and fch are the only flag-guarded members.
        /// </summary>
        private double besoin_chField;
        
        private double besoin_ch_depensierField;
        
        private System.Nullable<double> production_ch_solaireField;
        
        private bool production_ch_solaireFieldSpecified;
        
        private System.Nullable<double> fchField;
        
        private bool fchFieldSpecified;
        
        private double conso_chField;
        
        private double conso_ch_depensierField;
        
        public double besoin_ch {
            get {
                return this.besoin_chField;
            }
            set {
                this.besoin_chField = value;
            }
        }
        
        public double besoin_ch_depensier {
            get {
                return this.besoin_ch_depensierField;
            }
            set {
                this.besoin_ch_depensierField = value;
            }
        }
        
        /// <summary>
        /// Omitted unless production_ch_solaireSpecified is true, following the same rules as the
        /// optional doubles in the input block.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> production_ch_solaire {
            get {
                return this.production_ch_solaireField;
            }
            set {
                this.production_ch_solaireField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool production_ch_solaireSpecified {
            get {
                return this.production_ch_solaireFieldSpecified;
            }
            set {
                this.production_ch_solaireFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Held apart from donnee_entree.fch_saisi; nothing in these classes copies one into the
        /// other, so filling one leaves the other as it was.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> fch {
            get {
                return this.fchField;
            }
            set {
                this.fchField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fchSpecified {
            get {
                return this.fchFieldSpecified;
            }
            set {
                this.fchFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Plain double, always written, and read back as 0 when the element is missing.
        /// </summary>
        public double conso_ch {
            get {
                return this.conso_chField;
            }
            set {
                this.conso_chField = value;
            }
        }
        
        public double conso_ch_depensier {
            get {
                return this.conso_ch_depensierField;
            }
            set {
                this.conso_ch_depensierField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementInstallation_chauffageEmetteur_chauffage {
        
        /// <summary>
        /// An emitter entry only groups its own two blocks. Either may be null and is then left out
        /// of that emetteur_chauffage element.
        /// </summary>
        private logementInstallation_chauffageEmetteur_chauffageDonnee_entree donnee_entreeField;
        
        private logementInstallation_chauffageEmetteur_chauffageDonnee_intermediaire donnee_intermediaireField;
        
        public logementInstallation_chauffageEmetteur_chauffageDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementInstallation_chauffageEmetteur_chauffageDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementInstallation_chauffageEmetteur_chauffageDonnee_entree {
        
        /// <summary>
        /// Mostly plain int codes written unconditionally; reseau_distribution_isole and
        /// enum_periode_installation_emetteur_id are the only flag-guarded fields.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;
        
        private double surface_chauffeeField;
        
        private int tv_rendement_emission_idField;
        
        private int tv_rendement_distribution_ch_idField;
        
        private int tv_rendement_regulation_idField;
        
        private int enum_type_emission_distribution_idField;
        
        private int tv_intermittence_idField;
        
        private System.Nullable<int> reseau_distribution_isoleField;
        
        private bool reseau_distribution_isoleFieldSpecified;
        
        private int enum_equipement_intermittence_idField;
        
        private int enum_type_regulation_idField;
        
        private System.Nullable<int> enum_periode_installation_emetteur_idField;
        
        private bool enum_periode_installation_emetteur_idFieldSpecified;
        
        private int enum_type_chauffage_idField;
        
        private int enum_temp_distribution_ch_idField;
        
        private int enum_lien_generateur_emetteur_idField;
        
        private int enum_etat_composant_idField;
        
        /// <summary>
        /// Same nil rule as the installation-level description: null is written with xsi:nil="true"
        /// rather than dropped.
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
        
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        /// <summary>
        /// Emitter-level surface, held independently of the installation-level surface_chauffee;
        /// these classes neither sum nor compare the two.
        /// </summary>
        public double surface_chauffee {
            get {
                return this.surface_chauffeeField;
            }
            set {
                this.surface_chauffeeField = value;
            }
        }
        
        /// <summary>
        /// The tv_ ids are plain ints with no Specified flag, so an emitter that never had one
        /// assigned still writes 0.
        /// </summary>
        public int tv_rendement_emission_id {
            get {
                return this.tv_rendement_emission_idField;
            }
            set {
                this.tv_rendement_emission_idField = value;
            }
        }
        
        public int tv_rendement_distribution_ch_id {
            get {
                return this.tv_rendement_distribution_ch_idField;
            }
            set {
                this.tv_rendement_distribution_ch_idField = value;
            }
        }
        
        public int tv_rendement_regulation_id {
            get {
                return this.tv_rendement_regulation_idField;
            }
            set {
                this.tv_rendement_regulation_idField = value;
            }
        }
        
        public int enum_type_emission_distribution_id {
            get {
                return this.enum_type_emission_distribution_idField;
            }
            set {
                this.enum_type_emission_distribution_idField = value;
            }
        }
        
        public int tv_intermittence_id {
            get {
                return this.tv_intermittence_idField;
            }
            set {
                this.tv_intermittence_idField = value;
            }
        }
        
        /// <summary>
        /// Int-typed, so the XML must carry a number; text such as true here fails to deserialize.
        /// Presence is controlled by reseau_distribution_isoleSpecified.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> reseau_distribution_isole {
            get {
                return this.reseau_distribution_isoleField;
            }
            set {
                this.reseau_distribution_isoleField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool reseau_distribution_isoleSpecified {
            get {
                return this.reseau_distribution_isoleFieldSpecified;
            }
            set {
                this.reseau_distribution_isoleFieldSpecified = value;
            }
        }
        
        public int enum_equipement_intermittence_id {
            get {
                return this.enum_equipement_intermittence_idField;
            }
            set {
                this.enum_equipement_intermittence_idField = value;
            }
        }
        
        public int enum_type_regulation_id {
            get {
                return this.enum_type_regulation_idField;
            }
            set {
                this.enum_type_regulation_idField = value;
            }
        }
        
        /// <summary>
        /// Optional int code with the same three states as the other flag-guarded members: absent,
        /// nil, or a written number.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_periode_installation_emetteur_id {
            get {
                return this.enum_periode_installation_emetteur_idField;
            }
            set {
                this.enum_periode_installation_emetteur_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_periode_installation_emetteur_idSpecified {
            get {
                return this.enum_periode_installation_emetteur_idFieldSpecified;
            }
            set {
                this.enum_periode_installation_emetteur_idFieldSpecified = value;
            }
        }
        
        public int enum_type_chauffage_id {
            get {
                return this.enum_type_chauffage_idField;
            }
            set {
                this.enum_type_chauffage_idField = value;
            }
        }
        
        public int enum_temp_distribution_ch_id {
            get {
                return this.enum_temp_distribution_ch_idField;
            }
            set {
                this.enum_temp_distribution_ch_idField = value;
            }
        }
        
        /// <summary>
        /// Plain int code. The entry holds no reference to any generateur_chauffage object, only
        /// this number.
        /// </summary>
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
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementInstallation_chauffageEmetteur_chauffageDonnee_intermediaire {
        
        /// <summary>
        /// Four plain doubles, all always written; any left unset appear as 0 in the output.
        /// </summary>
        private double i0Field;
        
        private double rendement_emissionField;
        
        private double rendement_distributionField;
        
        private double rendement_regulationField;
        
        /// <summary>
        /// Written as the element i0 exactly, since element names match property names
        /// case-sensitively on both write and read.
        /// </summary>
        public double i0 {
            get {
                return this.i0Field;
            }
            set {
                this.i0Field = value;
            }
        }
        
        /// <summary>
        /// Stored separately from the tv_rendement_emission_id code in the input block; no member
        /// here derives one from the other.
        /// </summary>
        public double rendement_emission {
            get {
                return this.rendement_emissionField;
            }
            set {
                this.rendement_emissionField = value;
            }
        }
        
        /// <summary>
        /// Holds its value independently of tv_rendement_distribution_ch_id; nothing in these
        /// classes links the two.
        /// </summary>
        public double rendement_distribution {
            get {
                return this.rendement_distributionField;
            }
            set {
                this.rendement_distributionField = value;
            }
        }
        
        /// <summary>
        /// Like the other two rendement fields, this is a plain double that these classes never
        /// compute or validate.
        /// </summary>
        public double rendement_regulation {
            get {
                return this.rendement_regulationField;
            }
            set {
                this.rendement_regulationField = value;
            }
        }
    }
}
