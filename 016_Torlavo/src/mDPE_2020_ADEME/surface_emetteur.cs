/*
 * Holds XML-serializable data objects for part of a building envelope: intermediate values for a
 * glazed bay, a double-window record that pairs an input-data object with an intermediate-data
 * object, the two classes it pairs, and a door record with the same two-part shape. No class
 * computes anything. Each property reads or writes one private backing field, so every value is
 * either left at its default, set by the caller, or set by XmlSerializer when reading XML.
 * Optional values use two members together: a nullable property that XmlSerializer writes as
 * xsi:nil when null, and an XmlIgnore'd bool "Specified" flag that decides whether the element is
 * written at all. Callers must keep each value and its flag in step, because no setter touches the
 * other.
 */
using System;
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// The attributes mark the class for runtime serialization and make the debugger step over its
    /// trivial accessors. They also declare it an anonymous schema type, so it gets no named type
    /// of its own in a schema built from these classes.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementEnveloppeBaie_vitreeDonnee_intermediaire
    {

        /// <summary>
        /// Non-nullable doubles such as this one have no Specified flag, so XmlSerializer always
        /// writes them. On read it leaves them at 0 when the element is missing, so a 0 here cannot
        /// be told apart from an absent value.
        /// </summary>
        private double bField;

        /// <summary>
        /// Null and absent are different states here: with ugSpecified false the element is
        /// omitted, and with it true and this field null, the element is written as nil.
        /// </summary>
        private double? ugField;

        /// <summary>
        /// XmlSerializer sets this to true when it reads a ug element, and it checks the flag
        /// before writing ug.
        /// </summary>
        private bool ugFieldSpecified;

        /// <summary>
        /// Plain double like b, so it is always serialized and reads back as 0 when missing.
        /// </summary>
        private double uwField;

        private double? ujnField;

        private bool ujnFieldSpecified;

        private double u_menuiserieField;

        private double swField;

        private double fe1Field;

        private double fe2Field;

        public double b
        {
            get
            {
                return this.bField;
            }
            set
            {
                this.bField = value;
            }
        }

        /// <summary>
        /// For example, ug = 1.4 with ugSpecified left false produces no ug element at all, so
        /// assigning the value alone is not enough to get it into the output.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? ug
        {
            get
            {
                return this.ugField;
            }
            set
            {
                this.ugField = value;
            }
        }

        /// <summary>
        /// XmlIgnore keeps this flag out of the XML itself. XmlSerializer finds it only through the
        /// name pattern of the member name plus "Specified". If ug is renamed without this flag,
        /// the pairing breaks and ug is then written on every serialization, as nil when null.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ugSpecified
        {
            get
            {
                return this.ugFieldSpecified;
            }
            set
            {
                this.ugFieldSpecified = value;
            }
        }

        /// <summary>
        /// Property names double as XML element names because no ElementName is given, so renaming
        /// any of these properties changes the XML the class reads and writes.
        /// </summary>
        public double uw
        {
            get
            {
                return this.uwField;
            }
            set
            {
                this.uwField = value;
            }
        }

        /// <summary>
        /// ujn follows the same nullable-plus-flag rule as ug: ujnSpecified must be true for a
        /// non-null value to reach the output.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? ujn
        {
            get
            {
                return this.ujnField;
            }
            set
            {
                this.ujnField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ujnSpecified
        {
            get
            {
                return this.ujnFieldSpecified;
            }
            set
            {
                this.ujnFieldSpecified = value;
            }
        }

        public double u_menuiserie
        {
            get
            {
                return this.u_menuiserieField;
            }
            set
            {
                this.u_menuiserieField = value;
            }
        }

        public double sw
        {
            get
            {
                return this.swField;
            }
            set
            {
                this.swField = value;
            }
        }

        /// <summary>
        /// fe1 and fe2 are plain doubles with no optional flag, so both always appear in the
        /// output, as 0 if never assigned.
        /// </summary>
        public double fe1
        {
            get
            {
                return this.fe1Field;
            }
            set
            {
                this.fe1Field = value;
            }
        }

        public double fe2
        {
            get
            {
                return this.fe2Field;
            }
            set
            {
                this.fe2Field = value;
            }
        }
    }


    /// <summary>
    /// Pairs an input-data object with an intermediate-data object for a double window. Both
    /// children are references that start out null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementEnveloppeBaie_vitreeBaie_vitree_double_fenetre
    {

        /// <summary>
        /// When this is null, XmlSerializer leaves the donnee_entree element out, since the
        /// property has no IsNullable setting. On read, a missing element leaves it null, so code
        /// that uses it must check for null first.
        /// </summary>
        private logementEnveloppeBaie_vitreeBaie_vitree_double_fenetreDonnee_entree donnee_entreeField;

        /// <summary>
        /// Handles null the same way as donnee_entree. The two children are independent, so either
        /// may be present without the other.
        /// </summary>
        private logementEnveloppeBaie_vitreeBaie_vitree_double_fenetreDonnee_intermediaire donnee_intermediaireField;

        /// <summary>
        /// The getter returns the stored instance itself, so changes made through the returned
        /// object alter this record directly.
        /// </summary>
        public logementEnveloppeBaie_vitreeBaie_vitree_double_fenetreDonnee_entree donnee_entree
        {
            get
            {
                return this.donnee_entreeField;
            }
            set
            {
                this.donnee_entreeField = value;
            }
        }

        public logementEnveloppeBaie_vitreeBaie_vitree_double_fenetreDonnee_intermediaire donnee_intermediaire
        {
            get
            {
                return this.donnee_intermediaireField;
            }
            set
            {
                this.donnee_intermediaireField = value;
            }
        }
    }

    /// <summary>
    /// Input-side values for the double window. Several required int identifiers are always
    /// written, while the optional int and double values each follow the nullable-plus-Specified
    /// pattern.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementEnveloppeBaie_vitreeBaie_vitree_double_fenetreDonnee_entree
    {

        /// <summary>
        /// Optional id: with tv_ug_idSpecified false the element is skipped, and with it true and
        /// this field null, the element appears as nil.
        /// </summary>
        private int? tv_ug_idField;

        private bool tv_ug_idFieldSpecified;

        /// <summary>
        /// Required ints like this one default to 0 and are always written, so a 0 read back may
        /// mean the element was absent from the input.
        /// </summary>
        private int enum_type_vitrage_idField;

        private int enum_inclinaison_vitrage_idField;

        private int? enum_type_gaz_lame_idField;

        private bool enum_type_gaz_lame_idFieldSpecified;

        private double? epaisseur_lameField;

        private bool epaisseur_lameFieldSpecified;

        /// <summary>
        /// vitrage_vir is an int?, not a bool, so any integer value round-trips unchanged through
        /// XML.
        /// </summary>
        private int? vitrage_virField;

        private bool vitrage_virFieldSpecified;

        private int enum_methode_saisie_perf_vitrage_idField;

        /// <summary>
        /// ug_saisi and tv_ug_id are separate optional values with separate flags. Nothing in this
        /// class links them or requires exactly one of them to be present.
        /// </summary>
        private double? ug_saisiField;

        private bool ug_saisiFieldSpecified;

        private int? tv_uw_idField;

        private bool tv_uw_idFieldSpecified;

        private int enum_type_materiaux_menuiserie_idField;

        private int enum_type_baie_idField;

        /// <summary>
        /// Like the ug pair, uw_saisi and tv_uw_id are set and flagged independently of each other.
        /// </summary>
        private double? uw_saisiField;

        private bool uw_saisiFieldSpecified;

        private int? tv_sw_idField;

        private bool tv_sw_idFieldSpecified;

        /// <summary>
        /// sw_saisi and tv_sw_id likewise carry no rule tying one to the other, and both may be
        /// present, absent or nil together.
        /// </summary>
        private double? sw_saisiField;

        private bool sw_saisiFieldSpecified;

        /// <summary>
        /// Another required int with no flag: it is serialized as 0 when never set.
        /// </summary>
        private int enum_type_pose_idField;

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? tv_ug_id
        {
            get
            {
                return this.tv_ug_idField;
            }
            set
            {
                this.tv_ug_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_ug_idSpecified
        {
            get
            {
                return this.tv_ug_idFieldSpecified;
            }
            set
            {
                this.tv_ug_idFieldSpecified = value;
            }
        }

        public int enum_type_vitrage_id
        {
            get
            {
                return this.enum_type_vitrage_idField;
            }
            set
            {
                this.enum_type_vitrage_idField = value;
            }
        }

        public int enum_inclinaison_vitrage_id
        {
            get
            {
                return this.enum_inclinaison_vitrage_idField;
            }
            set
            {
                this.enum_inclinaison_vitrage_idField = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? enum_type_gaz_lame_id
        {
            get
            {
                return this.enum_type_gaz_lame_idField;
            }
            set
            {
                this.enum_type_gaz_lame_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_gaz_lame_idSpecified
        {
            get
            {
                return this.enum_type_gaz_lame_idFieldSpecified;
            }
            set
            {
                this.enum_type_gaz_lame_idFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? epaisseur_lame
        {
            get
            {
                return this.epaisseur_lameField;
            }
            set
            {
                this.epaisseur_lameField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool epaisseur_lameSpecified
        {
            get
            {
                return this.epaisseur_lameFieldSpecified;
            }
            set
            {
                this.epaisseur_lameFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? vitrage_vir
        {
            get
            {
                return this.vitrage_virField;
            }
            set
            {
                this.vitrage_virField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool vitrage_virSpecified
        {
            get
            {
                return this.vitrage_virFieldSpecified;
            }
            set
            {
                this.vitrage_virFieldSpecified = value;
            }
        }

        public int enum_methode_saisie_perf_vitrage_id
        {
            get
            {
                return this.enum_methode_saisie_perf_vitrage_idField;
            }
            set
            {
                this.enum_methode_saisie_perf_vitrage_idField = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? ug_saisi
        {
            get
            {
                return this.ug_saisiField;
            }
            set
            {
                this.ug_saisiField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ug_saisiSpecified
        {
            get
            {
                return this.ug_saisiFieldSpecified;
            }
            set
            {
                this.ug_saisiFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? tv_uw_id
        {
            get
            {
                return this.tv_uw_idField;
            }
            set
            {
                this.tv_uw_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_uw_idSpecified
        {
            get
            {
                return this.tv_uw_idFieldSpecified;
            }
            set
            {
                this.tv_uw_idFieldSpecified = value;
            }
        }

        public int enum_type_materiaux_menuiserie_id
        {
            get
            {
                return this.enum_type_materiaux_menuiserie_idField;
            }
            set
            {
                this.enum_type_materiaux_menuiserie_idField = value;
            }
        }

        public int enum_type_baie_id
        {
            get
            {
                return this.enum_type_baie_idField;
            }
            set
            {
                this.enum_type_baie_idField = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? uw_saisi
        {
            get
            {
                return this.uw_saisiField;
            }
            set
            {
                this.uw_saisiField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uw_saisiSpecified
        {
            get
            {
                return this.uw_saisiFieldSpecified;
            }
            set
            {
                this.uw_saisiFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public int? tv_sw_id
        {
            get
            {
                return this.tv_sw_idField;
            }
            set
            {
                this.tv_sw_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_sw_idSpecified
        {
            get
            {
                return this.tv_sw_idFieldSpecified;
            }
            set
            {
                this.tv_sw_idFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? sw_saisi
        {
            get
            {
                return this.sw_saisiField;
            }
            set
            {
                this.sw_saisiField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool sw_saisiSpecified
        {
            get
            {
                return this.sw_saisiFieldSpecified;
            }
            set
            {
                this.sw_saisiFieldSpecified = value;
            }
        }

        public int enum_type_pose_id
        {
            get
            {
                return this.enum_type_pose_idField;
            }
            set
            {
                this.enum_type_pose_idField = value;
            }
        }
    }

    /// <summary>
    /// Intermediate values for the double window. The class carries the same ug, uw and sw members
    /// as logementEnveloppeBaie_vitreeDonnee_intermediaire but none of that class's other fields.
    /// ug stays optional, while uw and sw are always written.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementEnveloppeBaie_vitreeBaie_vitree_double_fenetreDonnee_intermediaire
    {

        /// <summary>
        /// For example, after deserializing XML with no ug element, ug is null and ugSpecified is
        /// false. Serializing again then omits ug, so the round trip keeps it absent rather than
        /// turning it into nil.
        /// </summary>
        private double? ugField;

        private bool ugFieldSpecified;

        private double uwField;

        private double swField;

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public double? ug
        {
            get
            {
                return this.ugField;
            }
            set
            {
                this.ugField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ugSpecified
        {
            get
            {
                return this.ugFieldSpecified;
            }
            set
            {
                this.ugFieldSpecified = value;
            }
        }

        /// <summary>
        /// uw and sw default to 0 if never set and are then written as 0 rather than omitted.
        /// </summary>
        public double uw
        {
            get
            {
                return this.uwField;
            }
            set
            {
                this.uwField = value;
            }
        }

        public double sw
        {
            get
            {
                return this.swField;
            }
            set
            {
                this.swField = value;
            }
        }
    }

    /// <summary>
    /// Door record with the same two-part shape as the double window: an input object and an
    /// intermediate object, each omitted from the XML when null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementEnveloppePorte
    {

        /// <summary>
        /// Null by default, so a new logementEnveloppePorte serializes with no child elements until
        /// a child is assigned.
        /// </summary>
        private logementEnveloppePorteDonnee_entree donnee_entreeField;

        private logementEnveloppePorteDonnee_intermediaire donnee_intermediaireField;

        public logementEnveloppePorteDonnee_entree donnee_entree
        {
            get
            {
                return this.donnee_entreeField;
            }
            set
            {
                this.donnee_entreeField = value;
            }
        }

        /// <summary>
        /// The getter hands back the stored reference, so edits through it change this door record
        /// in place.
        /// </summary>
        public logementEnveloppePorteDonnee_intermediaire donnee_intermediaire
        {
            get
            {
                return this.donnee_intermediaireField;
            }
            set
            {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
