/*
 * Plain data classes that System.Xml.Serialization.XmlSerializer maps to and from nested XML
 * elements: logementMeteo and logementEnveloppe are containers, and logementEnveloppe holds
 * logementEnveloppeInertie plus arrays of items such as logementEnveloppeMur, which in turn holds
 * a logementEnveloppeMurDonnee_entree. No member computes, validates or converts anything; each
 * property only reads or writes its backing field. Output is shaped by the attributes and by field
 * types. Non-nullable ints and doubles are always written. Each nullable value is paired with a
 * bool "Specified" property that decides whether its element appears. Strings and arrays are left
 * out when null unless marked IsNullable. Because every class is an anonymous XML type, element
 * names come from property names, not class names.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Diagnostics;
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementMeteo {
        
        /// <summary>
        /// Read as a plain int with no range check; if the element is missing on deserialization
        /// the field keeps its default of 0, which cannot be told apart from an explicit 0.
        /// </summary>
        private int enum_zone_climatique_idField;
        
        /// <summary>
        /// Nullable so that the element can carry xsi:nil (IsNullable=true on altitude); whether
        /// the element is written at all is decided separately by altitudeFieldSpecified.
        /// </summary>
        private System.Nullable<double> altitudeField;

        /// <summary>
        /// XmlSerializer finds this flag through the altitudeSpecified property by its name
        /// pattern; when false the altitude element is omitted on write whatever altitudeField
        /// holds, and the serializer sets it when the element is read.
        /// </summary>
        private bool altitudeFieldSpecified;
        
        private int enum_classe_altitude_idField;
        
        /// <summary>
        /// Kept as an int rather than a bool, so any integer is accepted and written back
        /// unchanged; nothing here restricts it to 0 or 1.
        /// </summary>
        private int batiment_materiaux_anciensField;

        /// <remarks/>
        public int enum_zone_climatique_id {
            get {
                return this.enum_zone_climatique_idField;
            }
            set {
                this.enum_zone_climatique_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> altitude {
            get {
                // Returns null either when nothing was assigned or when the element was read with
                // xsi:nil, so a null here does not show which of the two happened; check
                // altitudeSpecified for that.
                return this.altitudeField;
            }
            set {
                // Does not touch altitudeFieldSpecified: setting altitude = 350 while
                // altitudeSpecified stays false still drops the element on write, so callers must
                // set both.
                this.altitudeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool altitudeSpecified {
            get {
                // XmlIgnore keeps this flag itself out of the XML; it is only a switch read by the
                // serializer.
                return this.altitudeFieldSpecified;
            }
            set {
                // Setting true while altitude is null makes the serializer emit an altitude
                // element marked xsi:nil rather than omitting it.
                this.altitudeFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_classe_altitude_id {
            get {
                return this.enum_classe_altitude_idField;
            }
            set {
                this.enum_classe_altitude_idField = value;
            }
        }
        
        /// <remarks/>
        public int batiment_materiaux_anciens {
            get {
                return this.batiment_materiaux_anciensField;
            }
            set {
                this.batiment_materiaux_anciensField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppe {
        
        /// <summary>
        /// A reference with no IsNullable, so a null inertie is left out of the output entirely
        /// instead of being written as a nil element.
        /// </summary>
        private logementEnveloppeInertie inertieField;
        
        /// <summary>
        /// Serialized as a wrapper element named mur_collection with one child element named mur
        /// per array item; IsNullable=false on the item means a null slot is not written as a nil
        /// mur.
        /// </summary>
        private logementEnveloppeMur[] mur_collectionField;
        
        /// <summary>
        /// Same wrapper-plus-items layout, with plancher_bas as the item element; a null array
        /// omits the wrapper, while an empty array writes an empty wrapper.
        /// </summary>
        private logementEnveloppePlancher_bas[] plancher_bas_collectionField;
        
        private logementEnveloppePlancher_haut[] plancher_haut_collectionField;
        
        /// <summary>
        /// Item element is baie_vitree; like mur and pont_thermique it is declared with
        /// IsNullable=false on its items, unlike the other collections here.
        /// </summary>
        private logementEnveloppeBaie_vitree[] baie_vitree_collectionField;
        
        private logementEnveloppePorte[] porte_collectionField;
        
        private logementEnveloppeEts[] ets_collectionField;
        
        /// <summary>
        /// Item element is pont_thermique; the arrays are written in declaration order after
        /// inertie, so reordering these fields changes the element order in the output.
        /// </summary>
        private logementEnveloppePont_thermique[] pont_thermique_collectionField;

        /// <remarks/>
        public logementEnveloppeInertie inertie {
            get {
                // Returns the stored instance itself, so changes made through it are seen by this
                // logementEnveloppe and by the next serialization.
                return this.inertieField;
            }
            set {
                this.inertieField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("mur", IsNullable=false)]
        public logementEnveloppeMur[] mur_collection {
            get {
                // Returns the array reference held in the field; callers that modify its elements
                // modify what will be serialized.
                return this.mur_collectionField;
            }
            set {
                // Stores the caller's array reference as is, so later changes the caller makes to
                // that array are reflected here.
                this.mur_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("plancher_bas")]
        public logementEnveloppePlancher_bas[] plancher_bas_collection {
            get {
                return this.plancher_bas_collectionField;
            }
            set {
                this.plancher_bas_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("plancher_haut")]
        public logementEnveloppePlancher_haut[] plancher_haut_collection {
            get {
                return this.plancher_haut_collectionField;
            }
            set {
                this.plancher_haut_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("baie_vitree", IsNullable=false)]
        public logementEnveloppeBaie_vitree[] baie_vitree_collection {
            get {
                // No copy or null check; a null here just removes the baie_vitree_collection
                // wrapper from the output.
                return this.baie_vitree_collectionField;
            }
            set {
                this.baie_vitree_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("porte")]
        public logementEnveloppePorte[] porte_collection {
            get {
                return this.porte_collectionField;
            }
            set {
                this.porte_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("ets")]
        public logementEnveloppeEts[] ets_collection {
            get {
                return this.ets_collectionField;
            }
            set {
                this.ets_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("pont_thermique", IsNullable=false)]
        public logementEnveloppePont_thermique[] pont_thermique_collection {
            get {
                // Arrays have fixed length, so adding an item means building a new array and
                // assigning it through the setter.
                return this.pont_thermique_collectionField;
            }
            set {
                this.pont_thermique_collectionField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeInertie {
        
        /// <summary>
        /// Int, not bool: whatever integer is set is written as-is, and a missing element
        /// deserializes to 0.
        /// </summary>
        private int inertie_plancher_bas_lourdField;
        
        private int inertie_plancher_haut_lourdField;
        
        /// <summary>
        /// The three lourd ints and enum_classe_inertie_id are stored independently; nothing here
        /// derives the class from the three flags or checks that they agree.
        /// </summary>
        private int inertie_paroi_verticale_lourdField;
        
        /// <summary>
        /// Written after the three flags because XmlSerializer follows declaration order.
        /// </summary>
        private int enum_classe_inertie_idField;

        /// <remarks/>
        public int inertie_plancher_bas_lourd {
            get {
                return this.inertie_plancher_bas_lourdField;
            }
            set {
                this.inertie_plancher_bas_lourdField = value;
            }
        }
        
        /// <remarks/>
        public int inertie_plancher_haut_lourd {
            get {
                return this.inertie_plancher_haut_lourdField;
            }
            set {
                this.inertie_plancher_haut_lourdField = value;
            }
        }
        
        /// <remarks/>
        public int inertie_paroi_verticale_lourd {
            get {
                return this.inertie_paroi_verticale_lourdField;
            }
            set {
                this.inertie_paroi_verticale_lourdField = value;
            }
        }
        
        /// <remarks/>
        public int enum_classe_inertie_id {
            get {
                return this.enum_classe_inertie_idField;
            }
            set {
                this.enum_classe_inertie_idField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeMur {
        
        /// <summary>
        /// The two children are written as donnee_entree then donnee_intermediaire; a null one is
        /// omitted since neither is marked IsNullable.
        /// </summary>
        private logementEnveloppeMurDonnee_entree donnee_entreeField;
        
        private logementEnveloppeMurDonnee_intermediaire donnee_intermediaireField;

        /// <remarks/>
        public logementEnveloppeMurDonnee_entree donnee_entree {
            get {
                // Returns whatever was deserialized or assigned, possibly null if the source XML
                // had no donnee_entree element.
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        /// <remarks/>
        public logementEnveloppeMurDonnee_intermediaire donnee_intermediaire {
            // May be null independently of donnee_entree; nothing here requires both to be
            // present.
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeMurDonnee_entree {
        
        /// <summary>
        /// IsNullable=true on description means a null value is still written, as an empty element
        /// marked xsi:nil.
        /// </summary>
        private string descriptionField;
        
        /// <summary>
        /// Unlike description, reference has no IsNullable, so a null reference makes the element
        /// vanish from the output.
        /// </summary>
        private string referenceField;
        
        /// <summary>
        /// Marked IsNullable like description, so a null reference_lnc is written as a nil element
        /// rather than dropped.
        /// </summary>
        private string reference_lncField;
        
        /// <summary>
        /// First of several nullable members paired with a bool FieldSpecified field; the pairing
        /// is matched by name, so renaming one side without the other breaks the omission
        /// behaviour.
        /// </summary>
        private System.Nullable<int> tv_coef_reduction_deperdition_idField;
        
        /// <summary>
        /// False by default, so a freshly built object omits tv_coef_reduction_deperdition_id until
        /// this is set true, even after a value is assigned.
        /// </summary>
        private bool tv_coef_reduction_deperdition_idFieldSpecified;
        
        private System.Nullable<double> surface_aiuField;

        private bool surface_aiuFieldSpecified;
        
        private System.Nullable<double> surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        /// <summary>
        /// Non-nullable int with no Specified partner, so it is always emitted, as 0 when never
        /// set.
        /// </summary>
        private int enum_type_adjacence_idField;
        
        private int enum_orientation_idField;
        
        /// <summary>
        /// Nullable, unlike surface_paroi_opaqueField just below, so this surface can be left out
        /// or sent as nil while the opaque surface is always written.
        /// </summary>
        private System.Nullable<double> surface_paroi_totaleField;

        private bool surface_paroi_totaleFieldSpecified;
        
        /// <summary>
        /// Plain double: always serialized, and written as 0 when unset; there is no way to send it
        /// as absent or nil.
        /// </summary>
        private double surface_paroi_opaqueField;
        
        /// <summary>
        /// Stored as string while the lourd members of logementEnveloppeInertie are ints; the text
        /// is written exactly as given, and a null value omits the element.
        /// </summary>
        private string paroi_lourdeField;
        
        private System.Nullable<double> umur0_saisiField;
        
        private bool umur0_saisiFieldSpecified;
        
        private System.Nullable<int> tv_umur0_idField;
        
        private bool tv_umur0_idFieldSpecified;
        
        private System.Nullable<double> epaisseur_structureField;
        
        private bool epaisseur_structureFieldSpecified;
                
        /// <summary>
        /// Plain int with no Specified flag, so it is written even in cases where the nullable
        /// structure fields around it are omitted.
        /// </summary>
        private int enum_materiaux_structure_mur_idField;
        
        private int enum_methode_saisie_u0_idField;
        
        /// <summary>
        /// paroi_ancienne and enduit_isolant_paroi_ancienne are separate ints; nothing here
        /// enforces any link between them.
        /// </summary>
        private int paroi_ancienneField;
        
        private int enduit_isolant_paroi_ancienneField;
        
        /// <summary>
        /// Same nullable-plus-Specified pairing as umur0_saisiField, applied to umur_saisi.
        /// </summary>
        private System.Nullable<double> umur_saisiField;

        private bool umur_saisiFieldSpecified;
        
        private int enum_type_doublage_idField;
        
        private int enum_type_isolation_idField;
        
        /// <summary>
        /// Nullable int id with a Specified partner, so it can be absent, nil, or a number, whereas
        /// enum_type_isolation_idField above is always present.
        /// </summary>
        private System.Nullable<int> enum_periode_isolation_idField;
        
        private bool enum_periode_isolation_idFieldSpecified;
        
        /// <summary>
        /// resistance_isolation and epaisseur_isolation are stored independently; nothing here
        /// computes one from the other or requires either.
        /// </summary>
        private System.Nullable<double> resistance_isolationField;

        private bool resistance_isolationFieldSpecified;
        
        private System.Nullable<double> epaisseur_isolationField;

        private bool epaisseur_isolationFieldSpecified;
        
        /// <summary>
        /// tv_umur_id mirrors tv_umur0_id: a nullable id whose presence in the XML hinges on
        /// tv_umur_idFieldSpecified.
        /// </summary>
        private System.Nullable<int> tv_umur_idField;
        
        private bool tv_umur_idFieldSpecified;
        
        private int enum_methode_saisie_u_idField;
        
        /// <summary>
        /// Last element in the sequence, so it follows enum_methode_saisie_u_id in the output.
        /// </summary>
        private int enum_etat_composant_idField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        /// <remarks/>
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_lnc {
            get {
                return this.reference_lncField;
            }
            set {
                this.reference_lncField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_coef_reduction_deperdition_id {
            get {
                return this.tv_coef_reduction_deperdition_idField;
            }
            set {
                // Assigning a value here does not mark it for output;
                // tv_coef_reduction_deperdition_idSpecified must also be set true.
                this.tv_coef_reduction_deperdition_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_coef_reduction_deperdition_idSpecified {
            get {
                return this.tv_coef_reduction_deperdition_idFieldSpecified;
            }
            set {
                // Set by the deserializer when the element was present in the input, so after
                // reading it tells a missing element apart from one that was present.
                this.tv_coef_reduction_deperdition_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_aiu {
            get {
                return this.surface_aiuField;
            }
            set {
                this.surface_aiuField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aiuSpecified {
            get {
                return this.surface_aiuFieldSpecified;
            }
            set {
                this.surface_aiuFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_aue {
            get {
                return this.surface_aueField;
            }
            set {
                // surface_aueSpecified has to be set alongside surface_aue for the element to
                // appear on write.
                this.surface_aueField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_aueSpecified {
            get {
                return this.surface_aueFieldSpecified;
            }
            set {
                this.surface_aueFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_cfg_isolation_lnc_id {
            get {
                return this.enum_cfg_isolation_lnc_idField;
            }
            set {
                this.enum_cfg_isolation_lnc_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_cfg_isolation_lnc_idSpecified {
            get {
                return this.enum_cfg_isolation_lnc_idFieldSpecified;
            }
            set {
                this.enum_cfg_isolation_lnc_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_adjacence_id {
            get {
                return this.enum_type_adjacence_idField;
            }
            set {
                this.enum_type_adjacence_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_orientation_id {
            get {
                return this.enum_orientation_idField;
            }
            set {
                this.enum_orientation_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_paroi_totale {
            get {
                return this.surface_paroi_totaleField;
            }
            set {
                // A value of 0 set here is still dropped on write unless
                // surface_paroi_totaleSpecified is true.
                this.surface_paroi_totaleField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_paroi_totaleSpecified {
            get {
                return this.surface_paroi_totaleFieldSpecified;
            }
            set {
                // True with surface_paroi_totale null writes a nil element; false omits it; true
                // with a value writes the number.
                this.surface_paroi_totaleFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public double surface_paroi_opaque {
            get {
                return this.surface_paroi_opaqueField;
            }
            set {
                this.surface_paroi_opaqueField = value;
            }
        }
        
        /// <remarks/>
        public string paroi_lourde {
            get {
                return this.paroi_lourdeField;
            }
            set {
                // Empty string and null differ here: empty writes an empty paroi_lourde element,
                // null writes none.
                this.paroi_lourdeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> umur0_saisi {
            get {
                return this.umur0_saisiField;
            }
            set {
                // umur0_saisi and tv_umur0_id are independent nullable members; both can be set,
                // and both are then written.
                this.umur0_saisiField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool umur0_saisiSpecified {
            get {
                return this.umur0_saisiFieldSpecified;
            }
            set {
                this.umur0_saisiFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_umur0_id {
            get {
                return this.tv_umur0_idField;
            }
            set {
                this.tv_umur0_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_umur0_idSpecified {
            get {
                return this.tv_umur0_idFieldSpecified;
            }
            set {
                this.tv_umur0_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> epaisseur_structure {
            get {
                return this.epaisseur_structureField;
            }
            set {
                this.epaisseur_structureField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool epaisseur_structureSpecified {
            get {
                return this.epaisseur_structureFieldSpecified;
            }
            set {
                this.epaisseur_structureFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_materiaux_structure_mur_id {
            get {
                return this.enum_materiaux_structure_mur_idField;
            }
            set {
                this.enum_materiaux_structure_mur_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_methode_saisie_u0_id {
            get {
                return this.enum_methode_saisie_u0_idField;
            }
            set {
                this.enum_methode_saisie_u0_idField = value;
            }
        }
        
        /// <remarks/>
        public int paroi_ancienne {
            get {
                return this.paroi_ancienneField;
            }
            set {
                this.paroi_ancienneField = value;
            }
        }
        
        /// <remarks/>
        public int enduit_isolant_paroi_ancienne {
            get {
                return this.enduit_isolant_paroi_ancienneField;
            }
            set {
                this.enduit_isolant_paroi_ancienneField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> umur_saisi {
            get {
                return this.umur_saisiField;
            }
            set {
                // Setting umur_saisi does not switch on umur_saisiSpecified, so the element stays
                // out of the XML until the flag is also set.
                this.umur_saisiField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool umur_saisiSpecified {
            get {
                return this.umur_saisiFieldSpecified;
            }
            set {
                // XmlIgnore means this bool only steers whether umur_saisi is written and never
                // appears as its own element.
                this.umur_saisiFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_doublage_id {
            get {
                return this.enum_type_doublage_idField;
            }
            set {
                this.enum_type_doublage_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_type_isolation_id {
            get {
                return this.enum_type_isolation_idField;
            }
            set {
                this.enum_type_isolation_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_periode_isolation_id {
            get {
                return this.enum_periode_isolation_idField;
            }
            set {
                this.enum_periode_isolation_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_periode_isolation_idSpecified {
            get {
                return this.enum_periode_isolation_idFieldSpecified;
            }
            set {
                this.enum_periode_isolation_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> resistance_isolation {
            get {
                return this.resistance_isolationField;
            }
            set {
                this.resistance_isolationField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool resistance_isolationSpecified {
            get {
                return this.resistance_isolationFieldSpecified;
            }
            set {
                this.resistance_isolationFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> epaisseur_isolation {
            get {
                return this.epaisseur_isolationField;
            }
            set {
                // As with the other nullable members, the matching epaisseur_isolationSpecified
                // governs emission, not whether this value is null.
                this.epaisseur_isolationField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool epaisseur_isolationSpecified {
            get {
                return this.epaisseur_isolationFieldSpecified;
            }
            set {
                // Clearing this flag is how to drop epaisseur_isolation from the output while
                // keeping the stored value in memory.
                this.epaisseur_isolationFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_umur_id {
            get {
                return this.tv_umur_idField;
            }
            set {
                this.tv_umur_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_umur_idSpecified {
            get {
                return this.tv_umur_idFieldSpecified;
            }
            set {
                // Left false on a new instance, so tv_umur_id is omitted unless this is explicitly
                // turned on.
                this.tv_umur_idFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public int enum_methode_saisie_u_id {
            get {
                return this.enum_methode_saisie_u_idField;
            }
            set {
                // No validation: any int, including negative or unknown ids, is stored and written
                // unchanged.
                this.enum_methode_saisie_u_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_etat_composant_id {
            get {
                return this.enum_etat_composant_idField;
            }
            set {
                // Setter only stores the value; unlike the nullable members, this id has no
                // Specified switch and is always serialized.
                this.enum_etat_composant_idField = value;
            }
        }
    }
}
