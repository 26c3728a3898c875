/*
 * Holds the data of one step element and its nested work entries as property bags that
 * XmlSerializer fills when reading XML and reads when writing it. No member computes, validates or
 * cross-checks anything, so each total, gain, bound and label is whatever the XML or the caller
 * supplied. The step owns scalar figures, optional costs and three arrays, and each
 * travaux_collection entry owns identifiers, references, optional costs, descriptions and a
 * characteristics object. Each nullable cost is paired with a bool Specified flag that the
 * serializer consults on write and sets on read, so hand-built objects must set both.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;



    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travaux {
        
        /// <summary>
        /// Plain double, like every non-nullable double in this class: the serializer always writes
        /// it, and when its element is absent on read it stays 0, so a stored 0 and a missing
        /// element look the same to callers. The DebuggerStepThrough attribute on the class makes
        /// the debugger step over these accessors rather than into them.
        /// </summary>
        private double ep_conso_ch_m2Field;

        private double ep_conso_ecs_m2Field;

        private double ep_conso_eclairage_m2Field;

        private double ep_conso_totale_auxiliaire_m2Field;

        private double ep_conso_fr_m2Field;

        /// <summary>
        /// Stored independently of the per-use fields above. Setting ep_conso_ch_m2 or
        /// ep_conso_ecs_m2 does not change this value, so any sum relationship between them holds
        /// only if the XML producer or the caller keeps it.
        /// </summary>
        private double ep_conso_5_usages_m2Field;

        private double ep_conso_5_usages_m2_sans_acField;

        /// <summary>
        /// The ef_ group mirrors the ep_ group above field for field, with one element per field
        /// and the same 0 default. The two groups are not linked, so changing one never updates the
        /// other.
        /// </summary>
        private double ef_conso_ch_m2Field;

        private double ef_conso_ecs_m2Field;

        private double ef_conso_eclairage_m2Field;

        private double ef_conso_totale_auxiliaire_m2Field;

        private double ef_conso_fr_m2Field;

        private double ef_conso_5_usages_m2Field;

        private double ef_conso_5_usages_m2_sans_acField;

        private double emission_ges_5_usages_m2Field;

        /// <summary>
        /// String class label kept verbatim, with no check against any allowed set. A null
        /// reference makes the serializer omit the element, while an empty string still writes an
        /// empty element.
        /// </summary>
        private string classe_emission_gesField;

        /// <summary>
        /// Set independently of the numeric figures. A caller who changes ep_conso_5_usages_m2 or
        /// emission_ges_5_usages_m2 must update this label as well if the two are meant to agree.
        /// </summary>
        private string classe_bilan_dpeField;

        /// <summary>
        /// Optional cost. Because the property carries IsNullable=true, a null value is written as
        /// an element marked xsi:nil, but only while coutSpecified is true.
        /// </summary>
        private System.Nullable<double> coutField;

        /// <summary>
        /// Starts false, so assigning cout alone (say cout = 15000) leaves the element out of the
        /// output; coutSpecified must also be set to true before serialization. On read, the
        /// serializer sets it to true whenever a cout element is present, including a nil one, and
        /// leaves it false otherwise.
        /// </summary>
        private bool coutFieldSpecified;

        /// <summary>
        /// Lower bound with its own cout_minSpecified flag, independent of cout and cout_max. With
        /// cout_minSpecified true and cout_maxSpecified false, only the lower bound is written, and
        /// no ordering between the three values is checked.
        /// </summary>
        private System.Nullable<double> cout_minField;

        private bool cout_minFieldSpecified;

        private System.Nullable<double> cout_maxField;

        private bool cout_maxFieldSpecified;

        /// <summary>
        /// Gain fields are stored values, not computed. Nothing here subtracts this step's figures
        /// from any others, so whoever fills the object supplies them, and an absent element reads
        /// as a gain of 0.
        /// </summary>
        private double ep_conso_5_usages_m2_gainField;

        /// <summary>
        /// Relative counterpart of the gain above, kept without any scale check. Whether the
        /// producer stores 0.25 or 25 for the same change, the value passes through unchanged.
        /// </summary>
        private double ep_conso_5_usages_m2_gain_relatifField;

        private double ef_conso_5_usages_m2_gainField;

        private double ef_conso_5_usages_m2_gain_relatifField;

        private double emission_ges_5_usages_m2_gainField;

        private double emission_ges_5_usages_m2_gain_relatifField;

        /// <summary>
        /// Plain double, unlike the cost fields, so it has no Specified flag and is always written,
        /// as 0 when never set.
        /// </summary>
        private double facture_gainField;

        /// <summary>
        /// Same optional pattern as cout, with its own flag cout_cumuleSpecified. Setting cout or
        /// coutSpecified does not touch it, and no total is accumulated from cout here, so the
        /// value must be assigned directly.
        /// </summary>
        private System.Nullable<double> cout_cumuleField;

        private bool cout_cumuleFieldSpecified;

        private System.Nullable<double> cout_cumule_minField;

        private bool cout_cumule_minFieldSpecified;

        private System.Nullable<double> cout_cumule_maxField;

        private bool cout_cumule_maxFieldSpecified;

        /// <summary>
        /// The cumulative gains repeat the gain group above as independent doubles. None of them is
        /// derived from the per-step gain fields or from any other step object.
        /// </summary>
        private double ep_conso_5_usages_m2_gain_cumuleField;

        private double ep_conso_5_usages_m2_gain_cumule_relatifField;

        private double ef_conso_5_usages_m2_gain_cumuleField;

        private double ef_conso_5_usages_m2_gain_cumule_relatifField;

        private double emission_ges_5_usages_m2_gain_cumuleField;

        private double emission_ges_5_usages_m2_gain_cumule_relatifField;

        private double facture_gain_cumuleField;

        /// <summary>
        /// Free text with no format check. A null value omits the element, and any string is
        /// written as element content, escaped by the XML writer.
        /// </summary>
        private string aide_financiere_localeField;

        private string aide_financiere_nationaleField;

        /// <summary>
        /// Array of work entries written inside a travaux_collection wrapper, one travaux element
        /// per item. IsNullable=false on the item means a null entry is skipped rather than written
        /// as nil. A null array leaves the wrapper out, while an empty array writes an empty
        /// wrapper.
        /// </summary>
        private logementEtape_travauxTravaux[] travaux_collectionField;

        /// <summary>
        /// Unlike the two other arrays, its item attribute leaves IsNullable at its default of
        /// true. A null entry is therefore written as a travaux_induits element marked xsi:nil
        /// instead of being dropped, and it keeps its position in the list.
        /// </summary>
        private logementEtape_travauxTravaux_induits[] travaux_induits_collectionField;

        /// <summary>
        /// Same wrapper layout as travaux_collection, with travaux_resume items. No member keeps
        /// this array in step with travaux_collection, so their counts and contents can differ.
        /// </summary>
        private logementEtape_travauxTravaux_resume[] travaux_resume_collectionField;

        /// <remarks/>
        public double ep_conso_ch_m2 {
            // Each accessor reads or writes the backing field directly, with no conversion or
            // validation. NaN or negative values therefore pass through to the XML unchanged.
            get {
                return this.ep_conso_ch_m2Field;
            }
            set {
                this.ep_conso_ch_m2Field = value;
            }
        }

        /// <remarks/>
        public double ep_conso_ecs_m2 {
            get {
                return this.ep_conso_ecs_m2Field;
            }
            set {
                this.ep_conso_ecs_m2Field = value;
            }
        }

        /// <remarks/>
        public double ep_conso_eclairage_m2 {
            get {
                return this.ep_conso_eclairage_m2Field;
            }
            set {
                this.ep_conso_eclairage_m2Field = value;
            }
        }

        /// <remarks/>
        public double ep_conso_totale_auxiliaire_m2 {
            get {
                return this.ep_conso_totale_auxiliaire_m2Field;
            }
            set {
                this.ep_conso_totale_auxiliaire_m2Field = value;
            }
        }

        /// <remarks/>
        public double ep_conso_fr_m2 {
            get {
                return this.ep_conso_fr_m2Field;
            }
            set {
                this.ep_conso_fr_m2Field = value;
            }
        }

        /// <remarks/>
        public double ep_conso_5_usages_m2 {
            get {
                return this.ep_conso_5_usages_m2Field;
            }
            set {
                this.ep_conso_5_usages_m2Field = value;
            }
        }

        /// <remarks/>
        public double ep_conso_5_usages_m2_sans_ac {
            get {
                return this.ep_conso_5_usages_m2_sans_acField;
            }
            set {
                this.ep_conso_5_usages_m2_sans_acField = value;
            }
        }

        /// <remarks/>
        public double ef_conso_ch_m2 {
            get {
                return this.ef_conso_ch_m2Field;
            }
            set {
                this.ef_conso_ch_m2Field = value;
            }
        }

        /// <remarks/>
        public double ef_conso_ecs_m2 {
            get {
                return this.ef_conso_ecs_m2Field;
            }
            set {
                this.ef_conso_ecs_m2Field = value;
            }
        }

        /// <remarks/>
        public double ef_conso_eclairage_m2 {
            get {
                return this.ef_conso_eclairage_m2Field;
            }
            set {
                this.ef_conso_eclairage_m2Field = value;
            }
        }

        /// <remarks/>
        public double ef_conso_totale_auxiliaire_m2 {
            get {
                return this.ef_conso_totale_auxiliaire_m2Field;
            }
            set {
                this.ef_conso_totale_auxiliaire_m2Field = value;
            }
        }

        /// <remarks/>
        public double ef_conso_fr_m2 {
            get {
                return this.ef_conso_fr_m2Field;
            }
            set {
                this.ef_conso_fr_m2Field = value;
            }
        }

        /// <remarks/>
        public double ef_conso_5_usages_m2 {
            get {
                return this.ef_conso_5_usages_m2Field;
            }
            set {
                this.ef_conso_5_usages_m2Field = value;
            }
        }

        /// <remarks/>
        public double ef_conso_5_usages_m2_sans_ac {
            get {
                return this.ef_conso_5_usages_m2_sans_acField;
            }
            set {
                this.ef_conso_5_usages_m2_sans_acField = value;
            }
        }

        /// <remarks/>
        public double emission_ges_5_usages_m2 {
            get {
                return this.emission_ges_5_usages_m2Field;
            }
            set {
                this.emission_ges_5_usages_m2Field = value;
            }
        }

        /// <remarks/>
        public string classe_emission_ges {
            get {
                return this.classe_emission_gesField;
            }
            set {
                this.classe_emission_gesField = value;
            }
        }

        /// <remarks/>
        public string classe_bilan_dpe {
            get {
                return this.classe_bilan_dpeField;
            }
            set {
                this.classe_bilan_dpeField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout {
            // Returns the stored value even when coutSpecified is false, so a non-null result here
            // does not mean the element will be written.
            get {
                return this.coutField;
            }
            set {
                this.coutField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool coutSpecified {
            // XmlIgnore keeps the flag itself out of the XML. The serializer still finds it by the
            // property name plus Specified and checks it on every write.
            get {
                return this.coutFieldSpecified;
            }
            set {
                this.coutFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_min {
            get {
                return this.cout_minField;
            }
            set {
                this.cout_minField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_minSpecified {
            get {
                return this.cout_minFieldSpecified;
            }
            set {
                this.cout_minFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_max {
            get {
                return this.cout_maxField;
            }
            set {
                this.cout_maxField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_maxSpecified {
            get {
                return this.cout_maxFieldSpecified;
            }
            set {
                this.cout_maxFieldSpecified = value;
            }
        }

        /// <remarks/>
        public double ep_conso_5_usages_m2_gain {
            get {
                return this.ep_conso_5_usages_m2_gainField;
            }
            set {
                this.ep_conso_5_usages_m2_gainField = value;
            }
        }

        /// <remarks/>
        public double ep_conso_5_usages_m2_gain_relatif {
            get {
                return this.ep_conso_5_usages_m2_gain_relatifField;
            }
            set {
                this.ep_conso_5_usages_m2_gain_relatifField = value;
            }
        }

        /// <remarks/>
        public double ef_conso_5_usages_m2_gain {
            get {
                return this.ef_conso_5_usages_m2_gainField;
            }
            set {
                this.ef_conso_5_usages_m2_gainField = value;
            }
        }

        /// <remarks/>
        public double ef_conso_5_usages_m2_gain_relatif {
            get {
                return this.ef_conso_5_usages_m2_gain_relatifField;
            }
            set {
                this.ef_conso_5_usages_m2_gain_relatifField = value;
            }
        }

        /// <remarks/>
        public double emission_ges_5_usages_m2_gain {
            get {
                return this.emission_ges_5_usages_m2_gainField;
            }
            set {
                this.emission_ges_5_usages_m2_gainField = value;
            }
        }

        /// <remarks/>
        public double emission_ges_5_usages_m2_gain_relatif {
            get {
                return this.emission_ges_5_usages_m2_gain_relatifField;
            }
            set {
                this.emission_ges_5_usages_m2_gain_relatifField = value;
            }
        }

        /// <remarks/>
        public double facture_gain {
            get {
                return this.facture_gainField;
            }
            set {
                this.facture_gainField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_cumule {
            get {
                return this.cout_cumuleField;
            }
            set {
                this.cout_cumuleField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_cumuleSpecified {
            get {
                return this.cout_cumuleFieldSpecified;
            }
            set {
                this.cout_cumuleFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_cumule_min {
            get {
                return this.cout_cumule_minField;
            }
            set {
                this.cout_cumule_minField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_cumule_minSpecified {
            get {
                return this.cout_cumule_minFieldSpecified;
            }
            set {
                this.cout_cumule_minFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_cumule_max {
            get {
                return this.cout_cumule_maxField;
            }
            set {
                this.cout_cumule_maxField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_cumule_maxSpecified {
            get {
                return this.cout_cumule_maxFieldSpecified;
            }
            set {
                this.cout_cumule_maxFieldSpecified = value;
            }
        }

        /// <remarks/>
        public double ep_conso_5_usages_m2_gain_cumule {
            get {
                return this.ep_conso_5_usages_m2_gain_cumuleField;
            }
            set {
                this.ep_conso_5_usages_m2_gain_cumuleField = value;
            }
        }

        /// <remarks/>
        public double ep_conso_5_usages_m2_gain_cumule_relatif {
            get {
                return this.ep_conso_5_usages_m2_gain_cumule_relatifField;
            }
            set {
                this.ep_conso_5_usages_m2_gain_cumule_relatifField = value;
            }
        }

        /// <remarks/>
        public double ef_conso_5_usages_m2_gain_cumule {
            get {
                return this.ef_conso_5_usages_m2_gain_cumuleField;
            }
            set {
                this.ef_conso_5_usages_m2_gain_cumuleField = value;
            }
        }

        /// <remarks/>
        public double ef_conso_5_usages_m2_gain_cumule_relatif {
            get {
                return this.ef_conso_5_usages_m2_gain_cumule_relatifField;
            }
            set {
                this.ef_conso_5_usages_m2_gain_cumule_relatifField = value;
            }
        }

        /// <remarks/>
        public double emission_ges_5_usages_m2_gain_cumule {
            get {
                return this.emission_ges_5_usages_m2_gain_cumuleField;
            }
            set {
                this.emission_ges_5_usages_m2_gain_cumuleField = value;
            }
        }

        /// <remarks/>
        public double emission_ges_5_usages_m2_gain_cumule_relatif {
            get {
                return this.emission_ges_5_usages_m2_gain_cumule_relatifField;
            }
            set {
                this.emission_ges_5_usages_m2_gain_cumule_relatifField = value;
            }
        }

        /// <remarks/>
        public double facture_gain_cumule {
            get {
                return this.facture_gain_cumuleField;
            }
            set {
                this.facture_gain_cumuleField = value;
            }
        }

        /// <remarks/>
        public string aide_financiere_locale {
            get {
                return this.aide_financiere_localeField;
            }
            set {
                this.aide_financiere_localeField = value;
            }
        }

        /// <remarks/>
        public string aide_financiere_nationale {
            get {
                return this.aide_financiere_nationaleField;
            }
            set {
                this.aide_financiere_nationaleField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("travaux", IsNullable=false)]
        public logementEtape_travauxTravaux[] travaux_collection {
            // Returns the array reference itself, not a copy, so changing an element through it
            // changes this object. Replacing the array as a whole goes through the setter.
            get {
                return this.travaux_collectionField;
            }
            set {
                this.travaux_collectionField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("travaux_induits")]
        public logementEtape_travauxTravaux_induits[] travaux_induits_collection {
            get {
                return this.travaux_induits_collectionField;
            }
            set {
                this.travaux_induits_collectionField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("travaux_resume", IsNullable=false)]
        public logementEtape_travauxTravaux_resume[] travaux_resume_collection {
            get {
                return this.travaux_resume_collectionField;
            }
            set {
                this.travaux_resume_collectionField = value;
            }
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravaux {
        
        /// <summary>
        /// Integer identifier, written on every serialization and 0 when never set or absent on
        /// read. No range or lookup check is made here.
        /// </summary>
        private int enum_lot_travaux_audit_idField;

        private int enum_type_travaux_idField;

        /// <summary>
        /// Each string becomes one reference element inside the reference_collection wrapper. With
        /// IsNullable=false, a null string in the array is skipped.
        /// </summary>
        private string[] reference_collectionField;

        /// <summary>
        /// Cost of this entry alone, with its own Specified flag. The parent step's cout is not
        /// computed from these entries, so adding an entry costing 5000 leaves the parent's value
        /// unchanged.
        /// </summary>
        private System.Nullable<double> coutField;

        private bool coutFieldSpecified;

        private System.Nullable<double> cout_minField;

        private bool cout_minFieldSpecified;

        private System.Nullable<double> cout_maxField;

        private bool cout_maxFieldSpecified;

        /// <summary>
        /// Zero or more description items, each a text plus a picture identifier. The same
        /// null-array and null-item rules as the parent's travaux_collection apply here.
        /// </summary>
        private logementEtape_travauxTravauxDescription_travaux[] description_travaux_collectionField;

        /// <summary>
        /// Single object, not an array. With IsNullable=true, a null reference is written as an
        /// element marked xsi:nil rather than omitted, and reading that nil element yields null.
        /// </summary>
        private logementEtape_travauxTravauxCaracteristiques_travaux caracteristiques_travauxField;

        /// <remarks/>
        public int enum_lot_travaux_audit_id {
            get {
                return this.enum_lot_travaux_audit_idField;
            }
            set {
                this.enum_lot_travaux_audit_idField = value;
            }
        }

        /// <remarks/>
        public int enum_type_travaux_id {
            get {
                return this.enum_type_travaux_idField;
            }
            set {
                this.enum_type_travaux_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("reference", IsNullable=false)]
        public string[] reference_collection {
            get {
                return this.reference_collectionField;
            }
            set {
                this.reference_collectionField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout {
            get {
                return this.coutField;
            }
            set {
                this.coutField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool coutSpecified {
            // Separate from the parent step's coutSpecified; each entry's flag governs only that
            // entry's own cout element.
            get {
                return this.coutFieldSpecified;
            }
            set {
                this.coutFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_min {
            get {
                return this.cout_minField;
            }
            set {
                this.cout_minField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_minSpecified {
            get {
                return this.cout_minFieldSpecified;
            }
            set {
                this.cout_minFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_max {
            get {
                return this.cout_maxField;
            }
            set {
                this.cout_maxField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_maxSpecified {
            get {
                return this.cout_maxFieldSpecified;
            }
            set {
                this.cout_maxFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("description_travaux", IsNullable=false)]
        public logementEtape_travauxTravauxDescription_travaux[] description_travaux_collection {
            get {
                return this.description_travaux_collectionField;
            }
            set {
                this.description_travaux_collectionField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public logementEtape_travauxTravauxCaracteristiques_travaux caracteristiques_travaux {
            // May return null both when nothing was set and when the XML carried a nil element, so
            // callers must check before using members of the result.
            get {
                return this.caracteristiques_travauxField;
            }
            set {
                this.caracteristiques_travauxField = value;
            }
        }
    }

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEtape_travauxTravauxDescription_travaux {
        
        /// <summary>
        /// Text kept verbatim. A null value omits the description element, while an empty string
        /// writes an empty one.
        /// </summary>
        private string descriptionField;
        
        /// <summary>
        /// Plain int identifier with no range check, always written and 0 by default. It is tied to
        /// description only by sitting in the same item.
        /// </summary>
        private int enum_picto_travaux_idField;
        
        /// <remarks/>
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        /// <remarks/>
        public int enum_picto_travaux_id {
            get {
                return this.enum_picto_travaux_idField;
            }
            set {
                this.enum_picto_travaux_idField = value;
            }
        }
    }
}
