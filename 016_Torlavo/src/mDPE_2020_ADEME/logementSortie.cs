/*
 * Holds four groups of double figures, plus two class strings, as plain classes that XmlSerializer
 * maps property by property to child elements. Nothing here calculates, validates or cross-checks
 * a value, so whatever fills an instance decides every number. Three classes share one layout:
 * per-use figures, most with a _depensier companion, then auxiliary and total figures. In each of
 * those three, one nullable element is paired with a Specified flag so an omitted element stays
 * distinct from an explicit nil. The classes share no state and need no call order.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// AnonymousType=true makes XmlSerializer treat this class as the in-line type of an enclosing
    /// element rather than a named schema type, so its element name comes from the parent property
    /// that holds it. Serializable allows runtime serialization of the private fields.
    /// DebuggerStepThrough makes the debugger step over these accessors instead of into them.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementSortieEp_conso {
        /// <summary>
        /// Every double backing field starts at 0. XmlSerializer leaves a property untouched when
        /// its element is absent from the input, so after deserializing, a 0 may mean an explicit 0
        /// or a missing element; only the nullable member below can tell the two apart.
        /// </summary>
        private double ep_conso_chField;
        
        /// <summary>
        /// Each _depensier field is stored on its own; setting ep_conso_ch leaves
        /// ep_conso_ch_depensier unchanged, and the reverse.
        /// </summary>
        private double ep_conso_ch_depensierField;
        
        private double ep_conso_ecsField;
        
        private double ep_conso_ecs_depensierField;
        
        private double ep_conso_eclairageField;
        
        private double ep_conso_auxiliaire_generation_chField;
        
        private double ep_conso_auxiliaire_generation_ch_depensierField;
        
        private double ep_conso_auxiliaire_distribution_chField;
        
        private double ep_conso_auxiliaire_generation_ecsField;
        
        private double ep_conso_auxiliaire_generation_ecs_depensierField;
        
        private double ep_conso_auxiliaire_distribution_ecsField;
        
        /// <summary>
        /// Unlike the plain doubles, this member can hold null, and null is kept separate from 0.
        /// Whether it reaches the XML at all depends on the Specified flag that follows.
        /// </summary>
        private System.Nullable<double> ep_conso_auxiliaire_distribution_frField;
        
        /// <summary>
        /// Defaults to false, so a freshly constructed instance omits this element on output until
        /// a caller, or the deserializer on finding the element, sets it to true.
        /// </summary>
        private bool ep_conso_auxiliaire_distribution_frFieldSpecified;
        
        private double ep_conso_auxiliaire_ventilationField;
        
        /// <summary>
        /// Stored, not computed: no code here adds the auxiliary figures into this total, so
        /// changing one auxiliary property leaves this value as it was.
        /// </summary>
        private double ep_conso_totale_auxiliaireField;
        
        private double ep_conso_frField;
        
        private double ep_conso_fr_depensierField;
        
        /// <summary>
        /// ep_conso_5_usages and ep_conso_5_usages_m2 are separate fields, and neither is derived
        /// from the other here, so both must be set for both elements to carry a figure.
        /// </summary>
        private double ep_conso_5_usagesField;
        
        private double ep_conso_5_usages_m2Field;
        
        /// <summary>
        /// A null string is left out of the output entirely, because the element is not marked
        /// IsNullable. An empty string is written as an empty element, so null and "" give
        /// different XML.
        /// </summary>
        private string classe_bilan_dpeField;
        
        /// <summary>
        /// Like every property in these classes, the getter returns the backing field and the
        /// setter stores the value with no range check. Negatives, NaN and infinities are kept and
        /// written through XmlConvert as "NaN", "INF" or "-INF". Numbers use the invariant culture,
        /// so 1234.5 is written as "1234.5" even where the current culture uses a decimal comma.
        /// </summary>
        public double ep_conso_ch {
            get {
                return this.ep_conso_chField;
            }
            set {
                this.ep_conso_chField = value;
            }
        }
        
        public double ep_conso_ch_depensier {
            get {
                return this.ep_conso_ch_depensierField;
            }
            set {
                this.ep_conso_ch_depensierField = value;
            }
        }
        
        public double ep_conso_ecs {
            get {
                return this.ep_conso_ecsField;
            }
            set {
                this.ep_conso_ecsField = value;
            }
        }
        
        public double ep_conso_ecs_depensier {
            get {
                return this.ep_conso_ecs_depensierField;
            }
            set {
                this.ep_conso_ecs_depensierField = value;
            }
        }
        
        public double ep_conso_eclairage {
            get {
                return this.ep_conso_eclairageField;
            }
            set {
                this.ep_conso_eclairageField = value;
            }
        }
        
        public double ep_conso_auxiliaire_generation_ch {
            get {
                return this.ep_conso_auxiliaire_generation_chField;
            }
            set {
                this.ep_conso_auxiliaire_generation_chField = value;
            }
        }
        
        public double ep_conso_auxiliaire_generation_ch_depensier {
            get {
                return this.ep_conso_auxiliaire_generation_ch_depensierField;
            }
            set {
                this.ep_conso_auxiliaire_generation_ch_depensierField = value;
            }
        }
        
        public double ep_conso_auxiliaire_distribution_ch {
            get {
                return this.ep_conso_auxiliaire_distribution_chField;
            }
            set {
                this.ep_conso_auxiliaire_distribution_chField = value;
            }
        }
        
        public double ep_conso_auxiliaire_generation_ecs {
            get {
                return this.ep_conso_auxiliaire_generation_ecsField;
            }
            set {
                this.ep_conso_auxiliaire_generation_ecsField = value;
            }
        }
        
        public double ep_conso_auxiliaire_generation_ecs_depensier {
            get {
                return this.ep_conso_auxiliaire_generation_ecs_depensierField;
            }
            set {
                this.ep_conso_auxiliaire_generation_ecs_depensierField = value;
            }
        }
        
        public double ep_conso_auxiliaire_distribution_ecs {
            get {
                return this.ep_conso_auxiliaire_distribution_ecsField;
            }
            set {
                this.ep_conso_auxiliaire_distribution_ecsField = value;
            }
        }
        
        /// <summary>
        /// IsNullable=true lets null go out as an element carrying xsi:nil="true" instead of being
        /// dropped. Traced: Specified false gives no element at all; Specified true with null gives
        /// the nil element; Specified true with 12.5 gives the element with text "12.5". Reading
        /// back, a nil element yields null with Specified true.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ep_conso_auxiliaire_distribution_fr {
            get {
                return this.ep_conso_auxiliaire_distribution_frField;
            }
            set {
                this.ep_conso_auxiliaire_distribution_frField = value;
            }
        }
        
        /// <summary>
        /// XmlSerializer pairs this bool with ep_conso_auxiliaire_distribution_fr by the
        /// "Specified" name suffix, and XmlIgnore keeps the flag itself out of the XML. Assigning
        /// the value alone is not enough to emit it; the flag must also be true.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ep_conso_auxiliaire_distribution_frSpecified {
            get {
                return this.ep_conso_auxiliaire_distribution_frFieldSpecified;
            }
            set {
                this.ep_conso_auxiliaire_distribution_frFieldSpecified = value;
            }
        }
        
        public double ep_conso_auxiliaire_ventilation {
            get {
                return this.ep_conso_auxiliaire_ventilationField;
            }
            set {
                this.ep_conso_auxiliaire_ventilationField = value;
            }
        }
        
        /// <summary>
        /// Not kept in step with the auxiliary properties above; a caller that edits one of them
        /// and wants a consistent document must update this total itself.
        /// </summary>
        public double ep_conso_totale_auxiliaire {
            get {
                return this.ep_conso_totale_auxiliaireField;
            }
            set {
                this.ep_conso_totale_auxiliaireField = value;
            }
        }
        
        public double ep_conso_fr {
            get {
                return this.ep_conso_frField;
            }
            set {
                this.ep_conso_frField = value;
            }
        }
        
        public double ep_conso_fr_depensier {
            get {
                return this.ep_conso_fr_depensierField;
            }
            set {
                this.ep_conso_fr_depensierField = value;
            }
        }
        
        public double ep_conso_5_usages {
            get {
                return this.ep_conso_5_usagesField;
            }
            set {
                this.ep_conso_5_usagesField = value;
            }
        }
        
        /// <summary>
        /// Written as its own element after ep_conso_5_usages. Elements are written in declaration
        /// order, so moving a property changes the element order in the output.
        /// </summary>
        public double ep_conso_5_usages_m2 {
            get {
                return this.ep_conso_5_usages_m2Field;
            }
            set {
                this.ep_conso_5_usages_m2Field = value;
            }
        }
        
        /// <summary>
        /// Free text with no set of allowed values enforced here; any string, including null, is
        /// accepted and serialized as given.
        /// </summary>
        public string classe_bilan_dpe {
            get {
                return this.classe_bilan_dpeField;
            }
            set {
                this.classe_bilan_dpeField = value;
            }
        }
    }

    /// <summary>
    /// Same layout and attributes as the ep_conso class, with emission_ges names; an instance is
    /// serialized independently of any ep_conso instance, and no value is copied or derived between
    /// them.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementSortieEmission_ges {
        /// <summary>
        /// Starts at 0 like every double field here, so a reader cannot tell an absent
        /// emission_ges_ch element from a written 0.
        /// </summary>
        private double emission_ges_chField;
        
        private double emission_ges_ch_depensierField;
        
        private double emission_ges_ecsField;
        
        private double emission_ges_ecs_depensierField;
        
        private double emission_ges_eclairageField;
        
        private double emission_ges_auxiliaire_generation_chField;
        
        private double emission_ges_auxiliaire_generation_ch_depensierField;
        
        private double emission_ges_auxiliaire_distribution_chField;
        
        private double emission_ges_auxiliaire_generation_ecsField;
        
        private double emission_ges_auxiliaire_generation_ecs_depensierField;
        
        private double emission_ges_auxiliaire_distribution_ecsField;
        
        /// <summary>
        /// Nullable so a nil element can round-trip; any other emission figure that needs to tell
        /// "unknown" from 0 would need the same nullable-plus-Specified pair.
        /// </summary>
        private System.Nullable<double> emission_ges_auxiliaire_distribution_frField;
        
        /// <summary>
        /// False on construction. The deserializer sets it to true whenever the element appears,
        /// even as nil, so after reading it records presence rather than whether a number was
        /// given.
        /// </summary>
        private bool emission_ges_auxiliaire_distribution_frFieldSpecified;
        
        private double emission_ges_auxiliaire_ventilationField;
        
        private double emission_ges_totale_auxiliaireField;
        
        private double emission_ges_frField;
        
        private double emission_ges_fr_depensierField;
        
        private double emission_ges_5_usagesField;
        
        private double emission_ges_5_usages_m2Field;
        
        private string classe_emission_gesField;
        
        public double emission_ges_ch {
            get {
                return this.emission_ges_chField;
            }
            set {
                this.emission_ges_chField = value;
            }
        }
        
        public double emission_ges_ch_depensier {
            get {
                return this.emission_ges_ch_depensierField;
            }
            set {
                this.emission_ges_ch_depensierField = value;
            }
        }
        
        public double emission_ges_ecs {
            get {
                return this.emission_ges_ecsField;
            }
            set {
                this.emission_ges_ecsField = value;
            }
        }
        
        public double emission_ges_ecs_depensier {
            get {
                return this.emission_ges_ecs_depensierField;
            }
            set {
                this.emission_ges_ecs_depensierField = value;
            }
        }
        
        public double emission_ges_eclairage {
            get {
                return this.emission_ges_eclairageField;
            }
            set {
                this.emission_ges_eclairageField = value;
            }
        }
        
        public double emission_ges_auxiliaire_generation_ch {
            get {
                return this.emission_ges_auxiliaire_generation_chField;
            }
            set {
                this.emission_ges_auxiliaire_generation_chField = value;
            }
        }
        
        public double emission_ges_auxiliaire_generation_ch_depensier {
            get {
                return this.emission_ges_auxiliaire_generation_ch_depensierField;
            }
            set {
                this.emission_ges_auxiliaire_generation_ch_depensierField = value;
            }
        }
        
        public double emission_ges_auxiliaire_distribution_ch {
            get {
                return this.emission_ges_auxiliaire_distribution_chField;
            }
            set {
                this.emission_ges_auxiliaire_distribution_chField = value;
            }
        }
        
        public double emission_ges_auxiliaire_generation_ecs {
            get {
                return this.emission_ges_auxiliaire_generation_ecsField;
            }
            set {
                this.emission_ges_auxiliaire_generation_ecsField = value;
            }
        }
        
        public double emission_ges_auxiliaire_generation_ecs_depensier {
            get {
                return this.emission_ges_auxiliaire_generation_ecs_depensierField;
            }
            set {
                this.emission_ges_auxiliaire_generation_ecs_depensierField = value;
            }
        }
        
        public double emission_ges_auxiliaire_distribution_ecs {
            get {
                return this.emission_ges_auxiliaire_distribution_ecsField;
            }
            set {
                this.emission_ges_auxiliaire_distribution_ecsField = value;
            }
        }
        
        /// <summary>
        /// Three states on output: omitted, nil, or a number, chosen by the Specified flag together
        /// with the value, as for the matching member of the ep_conso class.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> emission_ges_auxiliaire_distribution_fr {
            get {
                return this.emission_ges_auxiliaire_distribution_frField;
            }
            set {
                this.emission_ges_auxiliaire_distribution_frField = value;
            }
        }
        
        /// <summary>
        /// Ignored by the XML writer itself; it only steers whether
        /// emission_ges_auxiliaire_distribution_fr is emitted. Renaming either property breaks the
        /// pairing, because the serializer matches them by name.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool emission_ges_auxiliaire_distribution_frSpecified {
            get {
                return this.emission_ges_auxiliaire_distribution_frFieldSpecified;
            }
            set {
                this.emission_ges_auxiliaire_distribution_frFieldSpecified = value;
            }
        }
        
        public double emission_ges_auxiliaire_ventilation {
            get {
                return this.emission_ges_auxiliaire_ventilationField;
            }
            set {
                this.emission_ges_auxiliaire_ventilationField = value;
            }
        }
        
        /// <summary>
        /// No check ties this figure to the individual emission_ges_auxiliaire properties; it is
        /// whatever the caller last assigned, 0 if never set.
        /// </summary>
        public double emission_ges_totale_auxiliaire {
            get {
                return this.emission_ges_totale_auxiliaireField;
            }
            set {
                this.emission_ges_totale_auxiliaireField = value;
            }
        }
        
        public double emission_ges_fr {
            get {
                return this.emission_ges_frField;
            }
            set {
                this.emission_ges_frField = value;
            }
        }
        
        public double emission_ges_fr_depensier {
            get {
                return this.emission_ges_fr_depensierField;
            }
            set {
                this.emission_ges_fr_depensierField = value;
            }
        }
        
        public double emission_ges_5_usages {
            get {
                return this.emission_ges_5_usagesField;
            }
            set {
                this.emission_ges_5_usagesField = value;
            }
        }
        
        /// <summary>
        /// Independent of emission_ges_5_usages; no division or other derivation happens in this
        /// class.
        /// </summary>
        public double emission_ges_5_usages_m2 {
            get {
                return this.emission_ges_5_usages_m2Field;
            }
            set {
                this.emission_ges_5_usages_m2Field = value;
            }
        }
        
        /// <summary>
        /// Null leaves the element out; any non-null string, empty included, is written as element
        /// text exactly as stored.
        /// </summary>
        public string classe_emission_ges {
            get {
                return this.classe_emission_gesField;
            }
            set {
                this.classe_emission_gesField = value;
            }
        }
    }

    /// <summary>
    /// Differs from the two classes above: it has no _m2 figure and no class string, and its total
    /// is named cout_total_auxiliaire rather than with "totale". Element names follow property
    /// names exactly, so renaming a property changes the XML it writes and stops it reading
    /// existing documents.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementSortieCout {
        /// <summary>
        /// Default 0 until assigned or read from an element; as elsewhere, absent and zero look the
        /// same after deserializing.
        /// </summary>
        private double cout_chField;
        
        private double cout_ch_depensierField;
        
        private double cout_ecsField;
        
        private double cout_ecs_depensierField;
        
        private double cout_eclairageField;
        
        private double cout_auxiliaire_generation_chField;
        
        private double cout_auxiliaire_generation_ch_depensierField;
        
        private double cout_auxiliaire_distribution_chField;
        
        private double cout_auxiliaire_generation_ecsField;
        
        private double cout_auxiliaire_generation_ecs_depensierField;
        
        private double cout_auxiliaire_distribution_ecsField;
        
        /// <summary>
        /// The only member of this class that can be null. Every other cout element is always
        /// written, even when its value was never set.
        /// </summary>
        private System.Nullable<double> cout_auxiliaire_distribution_frField;
        
        /// <summary>
        /// Must be true for cout_auxiliaire_distribution_fr to be emitted, whatever value that
        /// property holds; a value of 3.2 with this flag false produces no element.
        /// </summary>
        private bool cout_auxiliaire_distribution_frFieldSpecified;
        
        private double cout_auxiliaire_ventilationField;
        
        /// <summary>
        /// Stored as given; nothing sums the cout_auxiliaire properties into it.
        /// </summary>
        private double cout_total_auxiliaireField;
        
        private double cout_frField;
        
        private double cout_fr_depensierField;
        
        private double cout_5_usagesField;
        
        public double cout_ch {
            get {
                return this.cout_chField;
            }
            set {
                this.cout_chField = value;
            }
        }
        
        public double cout_ch_depensier {
            get {
                return this.cout_ch_depensierField;
            }
            set {
                this.cout_ch_depensierField = value;
            }
        }
        
        public double cout_ecs {
            get {
                return this.cout_ecsField;
            }
            set {
                this.cout_ecsField = value;
            }
        }
        
        public double cout_ecs_depensier {
            get {
                return this.cout_ecs_depensierField;
            }
            set {
                this.cout_ecs_depensierField = value;
            }
        }
        
        public double cout_eclairage {
            get {
                return this.cout_eclairageField;
            }
            set {
                this.cout_eclairageField = value;
            }
        }
        
        public double cout_auxiliaire_generation_ch {
            get {
                return this.cout_auxiliaire_generation_chField;
            }
            set {
                this.cout_auxiliaire_generation_chField = value;
            }
        }
        
        public double cout_auxiliaire_generation_ch_depensier {
            get {
                return this.cout_auxiliaire_generation_ch_depensierField;
            }
            set {
                this.cout_auxiliaire_generation_ch_depensierField = value;
            }
        }
        
        public double cout_auxiliaire_distribution_ch {
            get {
                return this.cout_auxiliaire_distribution_chField;
            }
            set {
                this.cout_auxiliaire_distribution_chField = value;
            }
        }
        
        public double cout_auxiliaire_generation_ecs {
            get {
                return this.cout_auxiliaire_generation_ecsField;
            }
            set {
                this.cout_auxiliaire_generation_ecsField = value;
            }
        }
        
        public double cout_auxiliaire_generation_ecs_depensier {
            get {
                return this.cout_auxiliaire_generation_ecs_depensierField;
            }
            set {
                this.cout_auxiliaire_generation_ecs_depensierField = value;
            }
        }
        
        public double cout_auxiliaire_distribution_ecs {
            get {
                return this.cout_auxiliaire_distribution_ecsField;
            }
            set {
                this.cout_auxiliaire_distribution_ecsField = value;
            }
        }
        
        /// <summary>
        /// Same three-way handling as the other nullable members: omitted when the flag is false,
        /// nil when the flag is true and the value is null, text otherwise.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cout_auxiliaire_distribution_fr {
            get {
                return this.cout_auxiliaire_distribution_frField;
            }
            set {
                this.cout_auxiliaire_distribution_frField = value;
            }
        }
        
        /// <summary>
        /// Matched to cout_auxiliaire_distribution_fr by name and kept out of the XML by XmlIgnore;
        /// the deserializer sets it when the element is present.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cout_auxiliaire_distribution_frSpecified {
            get {
                return this.cout_auxiliaire_distribution_frFieldSpecified;
            }
            set {
                this.cout_auxiliaire_distribution_frFieldSpecified = value;
            }
        }
        
        public double cout_auxiliaire_ventilation {
            get {
                return this.cout_auxiliaire_ventilationField;
            }
            set {
                this.cout_auxiliaire_ventilationField = value;
            }
        }
        
        public double cout_total_auxiliaire {
            get {
                return this.cout_total_auxiliaireField;
            }
            set {
                this.cout_total_auxiliaireField = value;
            }
        }
        
        public double cout_fr {
            get {
                return this.cout_frField;
            }
            set {
                this.cout_frField = value;
            }
        }
        
        public double cout_fr_depensier {
            get {
                return this.cout_fr_depensierField;
            }
            set {
                this.cout_fr_depensierField = value;
            }
        }
        
        /// <summary>
        /// Declared last, so it is the final child element written for this class.
        /// </summary>
        public double cout_5_usages {
            get {
                return this.cout_5_usagesField;
            }
            set {
                this.cout_5_usagesField = value;
            }
        }
    }

    /// <summary>
    /// Has no nullable member and no Specified flag, so all eight elements are always written, each
    /// holding 0 if never assigned, and any missing on input read back as 0.
    /// </summary>
    [global::System.SerializableAttribute()]
    [global::System.Diagnostics.DebuggerStepThroughAttribute()]
    [global::System.ComponentModel.DesignerCategoryAttribute("code")]
    [global::System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementSortieProduction_electricite {
        /// <summary>
        /// Set independently of the consumption figures below; no netting or subtraction against
        /// them is done here.
        /// </summary>
        private double production_pvField;
        
        private double conso_elec_acField;
        
        private double conso_elec_ac_chField;
        
        private double conso_elec_ac_ecsField;
        
        private double conso_elec_ac_frField;
        
        private double conso_elec_ac_eclairageField;
        
        private double conso_elec_ac_auxiliaireField;
        
        private double conso_elec_ac_autre_usageField;
        
        public double production_pv {
            get {
                return this.production_pvField;
            }
            set {
                this.production_pvField = value;
            }
        }
        
        /// <summary>
        /// Not derived from the conso_elec_ac properties that follow; no code in this class adds
        /// them up into this value.
        /// </summary>
        public double conso_elec_ac {
            get {
                return this.conso_elec_acField;
            }
            set {
                this.conso_elec_acField = value;
            }
        }
        
        public double conso_elec_ac_ch {
            get {
                return this.conso_elec_ac_chField;
            }
            set {
                this.conso_elec_ac_chField = value;
            }
        }
        
        public double conso_elec_ac_ecs {
            get {
                return this.conso_elec_ac_ecsField;
            }
            set {
                this.conso_elec_ac_ecsField = value;
            }
        }
        
        public double conso_elec_ac_fr {
            get {
                return this.conso_elec_ac_frField;
            }
            set {
                this.conso_elec_ac_frField = value;
            }
        }
        
        public double conso_elec_ac_eclairage {
            get {
                return this.conso_elec_ac_eclairageField;
            }
            set {
                this.conso_elec_ac_eclairageField = value;
            }
        }
        
        public double conso_elec_ac_auxiliaire {
            get {
                return this.conso_elec_ac_auxiliaireField;
            }
            set {
                this.conso_elec_ac_auxiliaireField = value;
            }
        }
        
        /// <summary>
        /// Last of the eight elements in declaration order; like the others it accepts any double,
        /// negatives and NaN included.
        /// </summary>
        public double conso_elec_ac_autre_usage {
            get {
                return this.conso_elec_ac_autre_usageField;
            }
            set {
                this.conso_elec_ac_autre_usageField = value;
            }
        }
    }
}
