/*
 * Holds plain XmlSerializer data classes for two kinds of envelope element, walls and lower
 * floors. Each kind is split into an input-data class and an intermediate-data class, and a
 * container class holds one floor input object and one floor intermediate object. No class
 * computes anything: every property only reads or writes its private backing field, so values come
 * only from the caller or from deserialized XML. Optional numbers and ids are Nullable<T> paired
 * with a bool Specified flag, which the serializer checks to decide whether to write the element
 * at all. Plain int, double and bool members are always written. Callers must keep each value and
 * its flag in step themselves, because neither setter touches the other.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    
    /// <summary>
    /// Serializable only affects runtime serialization. XmlSerializer needs a public type, a public
    /// parameterless constructor (here the implicit one) and public read-write properties, and this
    /// class has all of them. AnonymousType=true maps the type to an anonymous complex type in the
    /// schema, so the class name never appears in the XML; the enclosing element name comes from
    /// the property that holds the object. DebuggerStepThrough makes the debugger skip over these
    /// accessors when stepping.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppeMurDonnee_entree {
        
        /// <summary>
        /// The backing fields have no initializers. A new instance therefore starts with null
        /// strings, null Nullable values, false flags and zero for the plain int and double
        /// members. Those zeros are serialized as real values if the caller never sets them.
        /// </summary>
        private string descriptionField;
        
        private string referenceField;
        
        /// <summary>
        /// Each Nullable field is paired with the bool field declared right after it. XmlSerializer
        /// finds the public property of that bool by name, the value's name plus Specified, and
        /// checks it before writing the element.
        /// </summary>
        private System.Nullable<double> surface_aiuField;
        
        private bool surface_aiuFieldSpecified;
        
        private System.Nullable<double> surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// This plain int has no Specified partner, so its element is always written, even at the
        /// default 0. On read, a missing element leaves it at 0 instead of marking it absent, so an
        /// unset id and an id of 0 look the same.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        private int enum_orientation_idField;
        
        private System.Nullable<double> surface_paroi_totaleField;
        
        private bool surface_paroi_totaleFieldSpecified;
        
        /// <summary>
        /// Plain doubles and bools act like the int ids: they are always written, so 0.0 or false
        /// cannot be told apart from a value that was never set.
        /// </summary>
        private double surface_paroi_opaqueField;
        
        private bool paroi_lourdeField;
        
        private double surface_paroi_lourdeField;
        
        private System.Nullable<double> epaisseur_structureField;
        
        private bool epaisseur_structureFieldSpecified;
        
        private int enum_materiaux_structure_mur_idField;
        
        private System.Nullable<int> paroi_ancienneField;
        
        private bool paroi_ancienneFieldSpecified;
        
        private System.Nullable<int> enduit_isolant_paroi_ancienneField;
        
        private bool enduit_isolant_paroi_ancienneFieldSpecified;
        
        private System.Nullable<int> enum_type_doublage_idField;
        
        private bool enum_type_doublage_idFieldSpecified;
        
        private int enum_type_isolation_idField;
        
        private System.Nullable<double> resistance_isolationField;
        
        private bool resistance_isolationFieldSpecified;
        
        private System.Nullable<double> epaisseur_isolationField;
        
        private bool epaisseur_isolationFieldSpecified;
        
        private int enum_methode_saisie_u_idField;
        
        /// <summary>
        /// IsNullable=true on a string means a null description is written as an empty element
        /// carrying xsi:nil="true" instead of being left out. As a result, the element appears in
        /// every output document.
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
        
        /// <summary>
        /// With IsNullable=true, a Specified flag of true and a null value produces an element
        /// marked xsi:nil. A flag of false omits the element whatever the value is. For example,
        /// surface_aiu = 12.5 with surface_aiuSpecified left false writes nothing for this surface.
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
        
        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML. The serializer still finds it by the
        /// member name plus Specified, and on read it sets the flag to true when the surface_aiu
        /// element is present. Renaming only one of the two properties breaks that link silently.
        /// </summary>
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
        
        /// <summary>
        /// This optional integer id follows the same value-plus-flag pattern as the surfaces.
        /// Assigning the id alone does not make it appear in the output.
        /// </summary>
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
        /// No ElementName is given, so element names come straight from the property names.
        /// Renaming any public property changes the XML it reads and writes.
        /// </summary>
        public int enum_type_adjacence_id {
            get {
                return this.enum_type_adjacence_idField;
            }
            set {
                this.enum_type_adjacence_idField = value;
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
        /// The total surface is optional and follows the Nullable-plus-Specified pattern, unlike
        /// surface_paroi_opaque below, which is always written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_paroi_totale {
            get {
                return this.surface_paroi_totaleField;
            }
            set {
                this.surface_paroi_totaleField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_paroi_totaleSpecified {
            get {
                return this.surface_paroi_totaleFieldSpecified;
            }
            set {
                this.surface_paroi_totaleFieldSpecified = value;
            }
        }
        
        public double surface_paroi_opaque {
            get {
                return this.surface_paroi_opaqueField;
            }
            set {
                this.surface_paroi_opaqueField = value;
            }
        }
        
        /// <summary>
        /// This bool has no Specified partner, so both true and false are always written.
        /// surface_paroi_lourde next to it is an independent plain double, and nothing here
        /// enforces any link between the two.
        /// </summary>
        public bool paroi_lourde {
            get {
                return this.paroi_lourdeField;
            }
            set {
                this.paroi_lourdeField = value;
            }
        }
        
        public double surface_paroi_lourde {
            get {
                return this.surface_paroi_lourdeField;
            }
            set {
                this.surface_paroi_lourdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> epaisseur_structure {
            get {
                return this.epaisseur_structureField;
            }
            set {
                this.epaisseur_structureField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool epaisseur_structureSpecified {
            get {
                return this.epaisseur_structureFieldSpecified;
            }
            set {
                this.epaisseur_structureFieldSpecified = value;
            }
        }
        
        public int enum_materiaux_structure_mur_id {
            get {
                return this.enum_materiaux_structure_mur_idField;
            }
            set {
                this.enum_materiaux_structure_mur_idField = value;
            }
        }
        
        /// <summary>
        /// This value is stored as Nullable&lt;int&gt;, not bool, so it can hold any integer the
        /// XML supplies. The code places no range on it, and the same holds for
        /// enduit_isolant_paroi_ancienne.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> paroi_ancienne {
            get {
                return this.paroi_ancienneField;
            }
            set {
                this.paroi_ancienneField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool paroi_ancienneSpecified {
            get {
                return this.paroi_ancienneFieldSpecified;
            }
            set {
                this.paroi_ancienneFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enduit_isolant_paroi_ancienne {
            get {
                return this.enduit_isolant_paroi_ancienneField;
            }
            set {
                this.enduit_isolant_paroi_ancienneField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enduit_isolant_paroi_ancienneSpecified {
            get {
                return this.enduit_isolant_paroi_ancienneFieldSpecified;
            }
            set {
                this.enduit_isolant_paroi_ancienneFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// The optional doublage id exists only on the wall input class. The lower-floor input
        /// class has no counterpart, so code copying between the two must drop it.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_doublage_id {
            get {
                return this.enum_type_doublage_idField;
            }
            set {
                this.enum_type_doublage_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_doublage_idSpecified {
            get {
                return this.enum_type_doublage_idFieldSpecified;
            }
            set {
                this.enum_type_doublage_idFieldSpecified = value;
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
        /// resistance_isolation and epaisseur_isolation each have their own flag, so either, both
        /// or neither may appear. Nothing here requires one when the other is given.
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
        
        /// <summary>
        /// This is the last property declared. The serializer writes elements in the order
        /// reflection lists the properties, which in practice is declaration order. Moving
        /// properties can therefore reorder the output, which a schema sequence would reject.
        /// </summary>
        public int enum_methode_saisie_u_id {
            get {
                return this.enum_methode_saisie_u_idField;
            }
            set {
                this.enum_methode_saisie_u_idField = value;
            }
        }
    }
    
    /// <summary>
    /// Holds intermediate values for a wall, with the same serializer attributes as the input
    /// class. b and umur are plain doubles that are always written, and umur0 is the only optional
    /// member.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppeMurDonnee_intermediaire {
        
        private double bField;
        
        private double umurField;
        
        /// <summary>
        /// umur0 uses the value-plus-flag pattern: to write a value, the caller must also set
        /// umur0Specified to true, or the element is dropped.
        /// </summary>
        private System.Nullable<double> umur0Field;
        
        private bool umur0FieldSpecified;
        
        /// <summary>
        /// b has no Specified partner and no nullable type, so a wall intermediate object always
        /// writes a b element, with 0 if the caller never sets it.
        /// </summary>
        public double b {
            get {
                return this.bField;
            }
            set {
                this.bField = value;
            }
        }
        
        public double umur {
            get {
                return this.umurField;
            }
            set {
                this.umurField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> umur0 {
            get {
                return this.umur0Field;
            }
            set {
                this.umur0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool umur0Specified {
            get {
                return this.umur0FieldSpecified;
            }
            set {
                this.umur0FieldSpecified = value;
            }
        }
    }
    
    /// <summary>
    /// Pairs one lower-floor input object with one intermediate object. Its two reference-typed
    /// properties have no XmlElement attributes and no Specified flags, so whether each is written
    /// depends only on whether it is null.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePlancher_bas {
        
        /// <summary>
        /// Both references start null. XmlSerializer leaves out a null reference-typed member that
        /// lacks IsNullable instead of writing xsi:nil. A container built without setting either
        /// property therefore serializes to an empty element.
        /// </summary>
        private dpeLogement_neufEnveloppePlancher_basDonnee_entree donnee_entreeField;
        
        /// <summary>
        /// On read, a missing donnee_intermediaire element leaves this null. Code that reads a
        /// deserialized container must check both properties before dereferencing them.
        /// </summary>
        private dpeLogement_neufEnveloppePlancher_basDonnee_intermediaire donnee_intermediaireField;
        
        public dpeLogement_neufEnveloppePlancher_basDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public dpeLogement_neufEnveloppePlancher_basDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
    
    /// <summary>
    /// Lower-floor input data mirrors the wall input class up to surface_paroi_lourde. It has no
    /// orientation, total surface, structure, old-wall or doublage members, and it adds a
    /// floor-type id. The two classes share no base type, so a change made to one is not carried
    /// over to the other.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePlancher_basDonnee_entree {
        
        private string descriptionField;
        
        private string referenceField;
        
        private System.Nullable<double> surface_aiuField;
        
        private bool surface_aiuFieldSpecified;
        
        private System.Nullable<double> surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// The adjacency id is required, as in the wall class. It is always written and reads back
        /// as 0 when its element is absent.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        private double surface_paroi_opaqueField;
        
        private bool paroi_lourdeField;
        
        private double surface_paroi_lourdeField;
        
        /// <summary>
        /// The floor-type id has no wall counterpart. Like the other plain ids it has no Specified
        /// partner, so a caller that forgets to set it still sends 0.
        /// </summary>
        private int enum_type_plancher_bas_idField;
        
        private int enum_type_isolation_idField;
        
        private System.Nullable<double> resistance_isolationField;
        
        private bool resistance_isolationFieldSpecified;
        
        private System.Nullable<double> epaisseur_isolationField;
        
        private bool epaisseur_isolationFieldSpecified;
        
        private int enum_methode_saisie_u_idField;
        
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
        
        /// <summary>
        /// The optional surfaces work as in the wall class: a value reaches the XML only when
        /// surface_aiuSpecified or surface_aueSpecified is true, and on read each flag turns true
        /// only if its element was present.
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
        
        /// <summary>
        /// This optional integer id follows the same value-plus-flag pattern as the surfaces. It is
        /// written only when enum_cfg_isolation_lnc_idSpecified is true, and as xsi:nil if the
        /// value is null at that point.
        /// </summary>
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
        
        public int enum_type_adjacence_id {
            get {
                return this.enum_type_adjacence_idField;
            }
            set {
                this.enum_type_adjacence_idField = value;
            }
        }
        
        public double surface_paroi_opaque {
            get {
                return this.surface_paroi_opaqueField;
            }
            set {
                this.surface_paroi_opaqueField = value;
            }
        }
        
        public bool paroi_lourde {
            get {
                return this.paroi_lourdeField;
            }
            set {
                this.paroi_lourdeField = value;
            }
        }
        
        public double surface_paroi_lourde {
            get {
                return this.surface_paroi_lourdeField;
            }
            set {
                this.surface_paroi_lourdeField = value;
            }
        }
        
        public int enum_type_plancher_bas_id {
            get {
                return this.enum_type_plancher_bas_idField;
            }
            set {
                this.enum_type_plancher_bas_idField = value;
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
        /// The insulation resistance and thickness are optional independently, each through its own
        /// flag, exactly as on walls. No check ties them to enum_type_isolation_id.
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
        
        /// <summary>
        /// The input-method id is always written. Being last, it ends the element sequence this
        /// class produces.
        /// </summary>
        public int enum_methode_saisie_u_id {
            get {
                return this.enum_methode_saisie_u_idField;
            }
            set {
                this.enum_methode_saisie_u_idField = value;
            }
        }
    }
    
    /// <summary>
    /// Holds lower-floor intermediate values: b and upb_final are always written, and upb0 is
    /// optional. The final value is named upb_final here, while the wall class uses umur. Code that
    /// handles both kinds must map the names itself, since no shared interface exists.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePlancher_basDonnee_intermediaire {
        
        private double bField;
        
        /// <summary>
        /// upb_final is a plain double, so a floor intermediate object always writes it, even as 0
        /// when nothing has been assigned.
        /// </summary>
        private double upb_finalField;
        
        private System.Nullable<double> upb0Field;
        
        private bool upb0FieldSpecified;
        
        public double b {
            get {
                return this.bField;
            }
            set {
                this.bField = value;
            }
        }
        
        public double upb_final {
            get {
                return this.upb_finalField;
            }
            set {
                this.upb_finalField = value;
            }
        }
        
        /// <summary>
        /// Setting upb0 to a number while upb0Specified stays false writes nothing. Setting the
        /// flag to true with a null value writes an xsi:nil element. On read, the presence of the
        /// element sets the flag.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> upb0 {
            get {
                return this.upb0Field;
            }
            set {
                this.upb0Field = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps this flag out of the document. It must keep the exact name upb0Specified
        /// for the serializer to pair it with upb0.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool upb0Specified {
            get {
                return this.upb0FieldSpecified;
            }
            set {
                this.upb0FieldSpecified = value;
            }
        }
    }
}
