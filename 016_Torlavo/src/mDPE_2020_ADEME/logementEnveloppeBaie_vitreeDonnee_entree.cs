/*
 * Defines two data classes that XmlSerializer maps to and from XML. The first holds one record of
 * input values as strings, ints, doubles, nullable values with presence flags, and an array. The
 * second wraps a single int and is used only as the element type of that array. Every property
 * just reads or writes its backing field, with no checks, conversions or derived values, so
 * whatever a caller or the serializer stores is exactly what comes back. Optional values pair a
 * Nullable<T> field with a bool *Specified flag that the serializer consults, so code that builds
 * instances must set both.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;


    /// <summary>
    /// [Serializable] lets runtime serializers copy the private fields, while XmlSerializer works
    /// only through the public properties. AnonymousType=true maps the class to an unnamed complex
    /// type nested under its parent element rather than to a named global type. DebuggerStepThrough
    /// makes the debugger step over these accessors. No constructor is declared, so a new instance
    /// starts with null strings and a null array, null nullables with false flags, and 0 in every
    /// int and double field.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeBaie_vitreeDonnee_entree {
        
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_paroiField;
        
        private string reference_lncField;
        
        /// <summary>
        /// Each optional value is a Nullable&lt;T&gt; stored next to a bool flag. XmlSerializer
        /// writes the element only when the flag is true, and sets the flag when it reads the
        /// element. The value and the flag are never synchronised here, so any code that fills or
        /// edits an instance must keep them in step itself.
        /// </summary>
        private System.Nullable<int> tv_coef_reduction_deperdition_idField;
        
        private bool tv_coef_reduction_deperdition_idFieldSpecified;
        
        private System.Nullable<double> surface_aiuField;
        
        private bool surface_aiuFieldSpecified;
        
        private System.Nullable<double> surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// Plain int and double fields have no Specified partner. They are always serialized, and
        /// if an element is missing from the input the field stays 0, which cannot be told apart
        /// from an explicit 0.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        private double surface_totale_baieField;
        
        /// <summary>
        /// Declared as double, so a fractional input such as 2.5 is stored and written back
        /// unchanged; nothing here rounds it or checks it against surface_totale_baie.
        /// </summary>
        private double nb_baieField;
        
        private System.Nullable<int> tv_ug_idField;
        
        private bool tv_ug_idFieldSpecified;
        
        private int enum_type_vitrage_idField;
        
        private int enum_inclinaison_vitrage_idField;
        
        private System.Nullable<int> enum_type_gaz_lame_idField;
        
        private bool enum_type_gaz_lame_idFieldSpecified;
        
        private System.Nullable<double> epaisseur_lameField;
        
        private bool epaisseur_lameFieldSpecified;
        
        private System.Nullable<int> vitrage_virField;
        
        private bool vitrage_virFieldSpecified;
        
        private int enum_methode_saisie_perf_vitrage_idField;
        
        private System.Nullable<double> ug_saisiField;
        
        private bool ug_saisiFieldSpecified;
        
        private System.Nullable<int> tv_uw_idField;
        
        private bool tv_uw_idFieldSpecified;
        
        private int enum_type_materiaux_menuiserie_idField;
        
        private int enum_type_baie_idField;
        
        private System.Nullable<double> uw_saisiField;
        
        private bool uw_saisiFieldSpecified;
        
        private int double_fenetreField;
        
        private System.Nullable<double> uw_1Field;
        
        private bool uw_1FieldSpecified;
        
        private System.Nullable<double> sw_1Field;
        
        private bool sw_1FieldSpecified;
        
        private System.Nullable<double> uw_2Field;
        
        private bool uw_2FieldSpecified;
        
        private System.Nullable<double> sw_2Field;
        
        private bool sw_2FieldSpecified;
        
        private System.Nullable<int> tv_deltar_idField;
        
        private bool tv_deltar_idFieldSpecified;
        
        private System.Nullable<int> tv_ujn_idField;
        
        private bool tv_ujn_idFieldSpecified;
        
        private int enum_type_fermeture_idField;
        
        private int presence_protection_solaire_hors_fermetureField;
        
        private System.Nullable<double> ujn_saisiField;
        
        private bool ujn_saisiFieldSpecified;
        
        private int presence_retour_isolationField;
        
        private int presence_jointField;
        
        private double largeur_dormantField;
        
        private System.Nullable<int> tv_sw_idField;
        
        private bool tv_sw_idFieldSpecified;
        
        private System.Nullable<double> sw_saisiField;
        
        private bool sw_saisiFieldSpecified;
        
        private int enum_type_pose_idField;
        
        private int enum_orientation_idField;
        
        private int tv_coef_masque_proche_idField;
        
        private System.Nullable<int> tv_coef_masque_lointain_homogene_idField;
        
        private bool tv_coef_masque_lointain_homogene_idFieldSpecified;
        
        /// <summary>
        /// Stays null when the wrapper element is absent from the input. See the property below for
        /// how null, empty and populated arrays are written.
        /// </summary>
        private logementEnveloppeBaie_vitreeDonnee_entreeMasque_lointain_non_homogene[] masque_lointain_non_homogene_collectionField;
        
        private int enum_etat_composant_idField;
        
        /// <summary>
        /// IsNullable=true makes a null string serialize as an element carrying xsi:nil="true", and
        /// a nil element reads back as null. The element therefore appears in the output even when
        /// no description was set.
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
        /// This string has no IsNullable, unlike the strings around it. A null value is left out of
        /// the output entirely instead of becoming a nil element, and a missing element reads back
        /// as null.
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
        public string reference_paroi {
            get {
                return this.reference_paroiField;
            }
            set {
                this.reference_paroiField = value;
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
        /// Output depends on this value and on tv_coef_reduction_deperdition_idSpecified together.
        /// If the flag is false, the element is omitted whatever the value. If the flag is true and
        /// the value is null, an xsi:nil element is written. If the flag is true and the value is
        /// 3, the element holds 3. Setting only the value to 3 and leaving the flag false still
        /// omits the element.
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
        /// XmlIgnore keeps the flag itself out of the XML. The serializer links it to its value
        /// purely by name: the value's property name followed by Specified. Renaming either
        /// property silently breaks the link, and the nullable element would then always be
        /// written, as nil when null.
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
        /// Reading sets surface_aiuSpecified when the element is present, and a nil element also
        /// yields a null value. Consumers should therefore test HasValue as well as the flag before
        /// using the number.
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
        
        /// <summary>
        /// Follows the same value-and-flag pattern as surface_aiu. The two surfaces are stored
        /// independently, and nothing here relates either of them to surface_totale_baie.
        /// </summary>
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
        /// A required int with no flag, so it is always written. XmlSerializer does not validate
        /// against a schema, so a record that omits this element deserializes without error and
        /// holds 0.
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
        /// Stored exactly as given; nothing checks the sign or the range, or compares it with
        /// nb_baie.
        /// </summary>
        public double surface_totale_baie {
            get {
                return this.surface_totale_baieField;
            }
            set {
                this.surface_totale_baieField = value;
            }
        }
        
        public double nb_baie {
            get {
                return this.nb_baieField;
            }
            set {
                this.nb_baieField = value;
            }
        }
        
        /// <summary>
        /// The tv_*_id members hold bare integers. No table or lookup lives in this class, and
        /// nothing here checks whether a given number is meaningful.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_ug_id {
            get {
                return this.tv_ug_idField;
            }
            set {
                this.tv_ug_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_ug_idSpecified {
            get {
                return this.tv_ug_idFieldSpecified;
            }
            set {
                this.tv_ug_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// The enum_*_id members are int or int?, not C# enums. Any integer, including a negative
        /// one, is accepted and round-trips unchanged, and no named constants exist here to compare
        /// against.
        /// </summary>
        public int enum_type_vitrage_id {
            get {
                return this.enum_type_vitrage_idField;
            }
            set {
                this.enum_type_vitrage_idField = value;
            }
        }
        
        public int enum_inclinaison_vitrage_id {
            get {
                return this.enum_inclinaison_vitrage_idField;
            }
            set {
                this.enum_inclinaison_vitrage_idField = value;
            }
        }
        
        /// <summary>
        /// Nullable like epaisseur_lame below. The two are stored separately, and nothing requires
        /// one to be set when the other is.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_gaz_lame_id {
            get {
                return this.enum_type_gaz_lame_idField;
            }
            set {
                this.enum_type_gaz_lame_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_gaz_lame_idSpecified {
            get {
                return this.enum_type_gaz_lame_idFieldSpecified;
            }
            set {
                this.enum_type_gaz_lame_idFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> epaisseur_lame {
            get {
                return this.epaisseur_lameField;
            }
            set {
                this.epaisseur_lameField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool epaisseur_lameSpecified {
            get {
                return this.epaisseur_lameFieldSpecified;
            }
            set {
                this.epaisseur_lameFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Typed int? rather than bool, so the XML carries a number such as 1 rather than true or
        /// false, and any integer is accepted on input.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> vitrage_vir {
            get {
                return this.vitrage_virField;
            }
            set {
                this.vitrage_virField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool vitrage_virSpecified {
            get {
                return this.vitrage_virFieldSpecified;
            }
            set {
                this.vitrage_virFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Stored next to both the table keys and the directly entered values (ug_saisi, uw_saisi,
        /// sw_saisi, ujn_saisi). No code in this class reads it to choose among them, so several of
        /// those values can be set and flagged at once.
        /// </summary>
        public int enum_methode_saisie_perf_vitrage_id {
            get {
                return this.enum_methode_saisie_perf_vitrage_idField;
            }
            set {
                this.enum_methode_saisie_perf_vitrage_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ug_saisi {
            get {
                return this.ug_saisiField;
            }
            set {
                this.ug_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ug_saisiSpecified {
            get {
                return this.ug_saisiFieldSpecified;
            }
            set {
                this.ug_saisiFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_uw_id {
            get {
                return this.tv_uw_idField;
            }
            set {
                this.tv_uw_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_uw_idSpecified {
            get {
                return this.tv_uw_idFieldSpecified;
            }
            set {
                this.tv_uw_idFieldSpecified = value;
            }
        }
        
        public int enum_type_materiaux_menuiserie_id {
            get {
                return this.enum_type_materiaux_menuiserie_idField;
            }
            set {
                this.enum_type_materiaux_menuiserie_idField = value;
            }
        }
        
        public int enum_type_baie_id {
            get {
                return this.enum_type_baie_idField;
            }
            set {
                this.enum_type_baie_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uw_saisi {
            get {
                return this.uw_saisiField;
            }
            set {
                this.uw_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uw_saisiSpecified {
            get {
                return this.uw_saisiFieldSpecified;
            }
            set {
                this.uw_saisiFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// A plain int. The uw_1, sw_1, uw_2 and sw_2 pairs below stay optional whatever this
        /// holds, because nothing in the class reads it.
        /// </summary>
        public int double_fenetre {
            get {
                return this.double_fenetreField;
            }
            set {
                this.double_fenetreField = value;
            }
        }
        
        /// <summary>
        /// XmlSerializer formats double values with XmlConvert, which is culture-invariant. For
        /// example, 1.4 is written as 1.4, never 1,4, even under a French locale, and reading
        /// accepts only the invariant form.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uw_1 {
            get {
                return this.uw_1Field;
            }
            set {
                this.uw_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uw_1Specified {
            get {
                return this.uw_1FieldSpecified;
            }
            set {
                this.uw_1FieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> sw_1 {
            get {
                return this.sw_1Field;
            }
            set {
                this.sw_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool sw_1Specified {
            get {
                return this.sw_1FieldSpecified;
            }
            set {
                this.sw_1FieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uw_2 {
            get {
                return this.uw_2Field;
            }
            set {
                this.uw_2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uw_2Specified {
            get {
                return this.uw_2FieldSpecified;
            }
            set {
                this.uw_2FieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> sw_2 {
            get {
                return this.sw_2Field;
            }
            set {
                this.sw_2Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool sw_2Specified {
            get {
                return this.sw_2FieldSpecified;
            }
            set {
                this.sw_2FieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Another optional table key using the value-and-flag pattern. A key with its flag left
        /// false is dropped on output even if a number was stored.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_deltar_id {
            get {
                return this.tv_deltar_idField;
            }
            set {
                this.tv_deltar_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_deltar_idSpecified {
            get {
                return this.tv_deltar_idFieldSpecified;
            }
            set {
                this.tv_deltar_idFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_ujn_id {
            get {
                return this.tv_ujn_idField;
            }
            set {
                this.tv_ujn_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_ujn_idSpecified {
            get {
                return this.tv_ujn_idFieldSpecified;
            }
            set {
                this.tv_ujn_idFieldSpecified = value;
            }
        }
        
        public int enum_type_fermeture_id {
            get {
                return this.enum_type_fermeture_idField;
            }
            set {
                this.enum_type_fermeture_idField = value;
            }
        }
        
        /// <summary>
        /// The presence_* members are ints, not bools. The serializer writes the number, for
        /// example 0 or 1, and accepts any integer on input without mapping it to a yes or no.
        /// </summary>
        public int presence_protection_solaire_hors_fermeture {
            get {
                return this.presence_protection_solaire_hors_fermetureField;
            }
            set {
                this.presence_protection_solaire_hors_fermetureField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ujn_saisi {
            get {
                return this.ujn_saisiField;
            }
            set {
                this.ujn_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ujn_saisiSpecified {
            get {
                return this.ujn_saisiFieldSpecified;
            }
            set {
                this.ujn_saisiFieldSpecified = value;
            }
        }
        
        public int presence_retour_isolation {
            get {
                return this.presence_retour_isolationField;
            }
            set {
                this.presence_retour_isolationField = value;
            }
        }
        
        public int presence_joint {
            get {
                return this.presence_jointField;
            }
            set {
                this.presence_jointField = value;
            }
        }
        
        /// <summary>
        /// A required double: it is always written, and an absent element reads as 0, the same as
        /// for the other non-nullable numbers.
        /// </summary>
        public double largeur_dormant {
            get {
                return this.largeur_dormantField;
            }
            set {
                this.largeur_dormantField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_sw_id {
            get {
                return this.tv_sw_idField;
            }
            set {
                this.tv_sw_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_sw_idSpecified {
            get {
                return this.tv_sw_idFieldSpecified;
            }
            set {
                this.tv_sw_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same pattern as ug_saisi and uw_saisi. Setting sw_saisi does not clear tv_sw_id or its
        /// flag, so both may be written together.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> sw_saisi {
            get {
                return this.sw_saisiField;
            }
            set {
                this.sw_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool sw_saisiSpecified {
            get {
                return this.sw_saisiFieldSpecified;
            }
            set {
                this.sw_saisiFieldSpecified = value;
            }
        }
        
        public int enum_type_pose_id {
            get {
                return this.enum_type_pose_idField;
            }
            set {
                this.enum_type_pose_idField = value;
            }
        }
        
        public int enum_orientation_id {
            get {
                return this.enum_orientation_idField;
            }
            set {
                this.enum_orientation_idField = value;
            }
        }
        
        /// <summary>
        /// Unlike the homogeneous distant key below, this one is a plain int with no flag. It is
        /// therefore always written, as 0 if it was never assigned.
        /// </summary>
        public int tv_coef_masque_proche_id {
            get {
                return this.tv_coef_masque_proche_idField;
            }
            set {
                this.tv_coef_masque_proche_idField = value;
            }
        }
        
        /// <summary>
        /// Independent of masque_lointain_non_homogene_collection. A record can carry this key and
        /// a populated collection at the same time, because nothing here enforces a choice between
        /// them.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_coef_masque_lointain_homogene_id {
            get {
                return this.tv_coef_masque_lointain_homogene_idField;
            }
            set {
                this.tv_coef_masque_lointain_homogene_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_coef_masque_lointain_homogene_idSpecified {
            get {
                return this.tv_coef_masque_lointain_homogene_idFieldSpecified;
            }
            set {
                this.tv_coef_masque_lointain_homogene_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Serialized as a wrapper element named masque_lointain_non_homogene_collection, holding
        /// one masque_lointain_non_homogene child per entry. A null array gives a nil wrapper
        /// because XmlArray has IsNullable=true. An empty array gives an empty wrapper, which reads
        /// back as an empty array rather than null. Null entries are skipped because the items have
        /// IsNullable=false. For example, entries with ids 4 and 7 produce two children in that
        /// order.
        /// </summary>
        [System.Xml.Serialization.XmlArrayAttribute(IsNullable=true)]
        [System.Xml.Serialization.XmlArrayItemAttribute("masque_lointain_non_homogene", IsNullable=false)]
        public logementEnveloppeBaie_vitreeDonnee_entreeMasque_lointain_non_homogene[] masque_lointain_non_homogene_collection {
            get {
                return this.masque_lointain_non_homogene_collectionField;
            }
            set {
                this.masque_lointain_non_homogene_collectionField = value;
            }
        }
        
        /// <summary>
        /// A plain required int like the other enum_*_id members. No member sets an explicit Order,
        /// so moving properties within the class may change the order of elements in the output.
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
    /// One entry of the distant-mask array, holding a single required int, so each entry becomes an
    /// element with exactly one child. AnonymousType=true nests its type under the array item
    /// element, as for the outer class.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeBaie_vitreeDonnee_entreeMasque_lointain_non_homogene {
        
        private int tv_coef_masque_lointain_non_homogene_idField;
        
        /// <summary>
        /// The only data in an entry. As a non-nullable int with no flag, it is always written, and
        /// an entry read without this child keeps 0.
        /// </summary>
        public int tv_coef_masque_lointain_non_homogene_id {
            get {
                return this.tv_coef_masque_lointain_non_homogene_idField;
            }
            set {
                this.tv_coef_masque_lointain_non_homogene_idField = value;
            }
        }
    }
}
