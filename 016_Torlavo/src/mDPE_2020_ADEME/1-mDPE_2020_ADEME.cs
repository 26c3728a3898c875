/*
 * Plain data classes that XmlSerializer maps to and from the elements of an XML document. They
 * hold no logic: each public property only reads or writes one private backing field, and the
 * element name defaults to the property name. dpeLogement_neufSortie groups result sections held
 * as child objects. dpeLogement_neufSortieDeperdition, dpeLogement_neufSortieApport_et_besoin and
 * dpeLogement_neufSortieEf_conso carry plain double values.
 * dpeLogement_neufInstallation_chauffageGenerateur_chauffageDonnee_intermediaire pairs each
 * optional nullable double with a bool "Specified" flag that decides whether its element is
 * written at all.
 */
using System;

namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// Each value here is optional twice over: the Specified flag decides whether the element
    /// appears, and the nullable value decides whether an element that does appear holds a number
    /// or is marked nil. AnonymousType=true means the class stands for an unnamed schema type
    /// nested in its parent element, so its own class name is not written as an XML type name.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dpeLogement_neufInstallation_chauffageGenerateur_chauffageDonnee_intermediaire {
        
        /// <summary>
        /// Backing fields start as null, so a new instance has no value for any of the nine
        /// elements until a caller or the serializer fills them in.
        /// </summary>
        private System.Nullable<double> scopField;
        
        /// <summary>
        /// Starts false, so a newly built object writes no scop element even after scop is given a
        /// value; the caller must also set scopSpecified to true.
        /// </summary>
        private bool scopFieldSpecified;
        
        private System.Nullable<double> pnField;
        
        private bool pnFieldSpecified;
        
        private System.Nullable<double> qp0Field;
        
        private bool qp0FieldSpecified;
        
        private System.Nullable<double> pveilleuseField;
        
        private bool pveilleuseFieldSpecified;
        
        private System.Nullable<double> temp_fonc_30Field;
        
        private bool temp_fonc_30FieldSpecified;
        
        private System.Nullable<double> temp_fonc_100Field;
        
        private bool temp_fonc_100FieldSpecified;
        
        private System.Nullable<double> rpnField;
        
        private bool rpnFieldSpecified;
        
        private System.Nullable<double> rpintField;
        
        private bool rpintFieldSpecified;
        
        private System.Nullable<double> conso_chField;
        
        private bool conso_chFieldSpecified;
        
        /// <summary>
        /// IsNullable=true lets a null value be written as an empty element with xsi:nil="true"
        /// instead of being dropped. Example: scop = null and scopSpecified = true gives a nil scop
        /// element, while scop = 3.2 and scopSpecified = false gives no scop element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> scop {
            get {
                return this.scopField;
            }
            set {
                this.scopField = value;
            }
        }
        
        /// <summary>
        /// XmlSerializer links this flag to scop by the "Specified" suffix on the property name, so
        /// renaming either property breaks the link. XmlIgnore keeps the flag itself out of the
        /// XML. When reading, the serializer sets the flag to true for an element it finds, so a
        /// caller can tell an absent element from one that is present.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool scopSpecified {
            get {
                return this.scopFieldSpecified;
            }
            set {
                this.scopFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same pattern as scop: reading an element pn that holds 2.5 leaves pn = 2.5 and
        /// pnSpecified = true.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pn {
            get {
                return this.pnField;
            }
            set {
                this.pnField = value;
            }
        }
        
        /// <summary>
        /// Setting pn does not touch this flag; the two must be kept in step by hand.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pnSpecified {
            get {
                return this.pnFieldSpecified;
            }
            set {
                this.pnFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same value-plus-flag pattern; qp0 is written only while qp0Specified is true.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> qp0 {
            get {
                return this.qp0Field;
            }
            set {
                this.qp0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qp0Specified {
            get {
                return this.qp0FieldSpecified;
            }
            set {
                this.qp0FieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same value-plus-flag pattern as the other optional elements.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pveilleuse {
            get {
                return this.pveilleuseField;
            }
            set {
                this.pveilleuseField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pveilleuseSpecified {
            get {
                return this.pveilleuseFieldSpecified;
            }
            set {
                this.pveilleuseFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// temp_fonc_30 and temp_fonc_100 are two independent optional elements; neither one is
        /// checked or derived from the other here.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> temp_fonc_30 {
            get {
                return this.temp_fonc_30Field;
            }
            set {
                this.temp_fonc_30Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool temp_fonc_30Specified {
            get {
                return this.temp_fonc_30FieldSpecified;
            }
            set {
                this.temp_fonc_30FieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> temp_fonc_100 {
            get {
                return this.temp_fonc_100Field;
            }
            set {
                this.temp_fonc_100Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool temp_fonc_100Specified {
            get {
                return this.temp_fonc_100FieldSpecified;
            }
            set {
                this.temp_fonc_100FieldSpecified = value;
            }
        }
        
        /// <summary>
        /// rpn and rpint are stored separately with their own flags; nothing here compares or
        /// combines them.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rpn {
            get {
                return this.rpnField;
            }
            set {
                this.rpnField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rpnSpecified {
            get {
                return this.rpnFieldSpecified;
            }
            set {
                this.rpnFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rpint {
            get {
                return this.rpintField;
            }
            set {
                this.rpintField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rpintSpecified {
            get {
                return this.rpintFieldSpecified;
            }
            set {
                this.rpintFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Shares its element name with the non-nullable conso_ch in
        /// dpeLogement_neufSortieEf_conso, but this one is nullable and optional, and the two are
        /// never linked in code.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> conso_ch {
            get {
                return this.conso_chField;
            }
            set {
                this.conso_chField = value;
            }
        }
        
        /// <summary>
        /// The last flag of the class; like the others it defaults to false and is never changed by
        /// its value setter.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conso_chSpecified {
            get {
                return this.conso_chFieldSpecified;
            }
            set {
                this.conso_chFieldSpecified = value;
            }
        }
    }

    /// <summary>
    /// Top-level holder for the result sections. Each section is a separate object, so a caller
    /// fills in or reads each part on its own. Any section left null is simply not written, except
    /// confort_ete.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dpeLogement_neufSortie {
        
        /// <summary>
        /// All reference fields start as null; code that reads a deserialized object must check
        /// each section for null when its element was missing from the input.
        /// </summary>
        private dpeLogement_neufSortieDeperdition deperditionField;

        private dpeLogement_neufSortieApport_et_besoin apport_et_besoinField;

        private dpeLogement_neufSortieEf_conso ef_consoField;

        private dpeLogement_neufSortieEp_conso ep_consoField;
        
        private dpeLogement_neufSortieEmission_ges emission_gesField;

        private dpeLogement_neufSortieCout coutField;

        private dpeLogement_neufSortieProduction_electricite production_electriciteField;

        /// <summary>
        /// Kept as a plain array, so adding an entry means building a new array; there are no list
        /// helpers here.
        /// </summary>
        private dpeLogement_neufSortieSortie_par_energie[] sortie_par_energie_collectionField;

        private dpeLogement_neufSortieConfort_ete confort_eteField;

        private dpeLogement_neufSortieQualite_isolation qualite_isolationField;
        
        public dpeLogement_neufSortieDeperdition deperdition {
            get {
                return this.deperditionField;
            }
            set {
                this.deperditionField = value;
            }
        }
        
        public dpeLogement_neufSortieApport_et_besoin apport_et_besoin {
            get {
                return this.apport_et_besoinField;
            }
            set {
                this.apport_et_besoinField = value;
            }
        }
        
        public dpeLogement_neufSortieEf_conso ef_conso {
            get {
                return this.ef_consoField;
            }
            set {
                this.ef_consoField = value;
            }
        }
        
        public dpeLogement_neufSortieEp_conso ep_conso {
            get {
                return this.ep_consoField;
            }
            set {
                this.ep_consoField = value;
            }
        }
        
        public dpeLogement_neufSortieEmission_ges emission_ges {
            get {
                return this.emission_gesField;
            }
            set {
                this.emission_gesField = value;
            }
        }
        
        public dpeLogement_neufSortieCout cout {
            get {
                return this.coutField;
            }
            set {
                this.coutField = value;
            }
        }
        
        public dpeLogement_neufSortieProduction_electricite production_electricite {
            get {
                return this.production_electriciteField;
            }
            set {
                this.production_electriciteField = value;
            }
        }
        
        /// <summary>
        /// Written as a wrapper element sortie_par_energie_collection holding one child element
        /// named sortie_par_energie for each array entry, in array order. IsNullable=false applies
        /// to the item elements, not to the wrapper.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("sortie_par_energie", IsNullable=false)]
        public dpeLogement_neufSortieSortie_par_energie[] sortie_par_energie_collection {
            get {
                return this.sortie_par_energie_collectionField;
            }
            set {
                this.sortie_par_energie_collectionField = value;
            }
        }
        
        /// <summary>
        /// Unlike the other sections, a null value here is written as a nil confort_ete element
        /// rather than being left out, so its element is always present in the output.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public dpeLogement_neufSortieConfort_ete confort_ete {
            get {
                return this.confort_eteField;
            }
            set {
                this.confort_eteField = value;
            }
        }
        
        /// <summary>
        /// Has no attribute, so a null value leaves out the qualite_isolation element entirely.
        /// </summary>
        public dpeLogement_neufSortieQualite_isolation qualite_isolation {
            get {
                return this.qualite_isolationField;
            }
            set {
                this.qualite_isolationField = value;
            }
        }
    }
    
    /// <summary>
    /// Ten non-nullable doubles, so every element is always written and read; there is no way to
    /// mark one as absent. A value never assigned goes out as 0.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dpeLogement_neufSortieDeperdition {
        
        /// <summary>
        /// Defaults to 0; an unset hvent cannot be told apart from a real zero after a round trip.
        /// </summary>
        private double hventField;
        
        private double hpermField;
        
        private double deperdition_renouvellement_airField;
        
        private double deperdition_murField;
        
        private double deperdition_plancher_basField;
        
        private double deperdition_plancher_hautField;
        
        private double deperdition_baie_vitreeField;
        
        private double deperdition_porteField;
        
        private double deperdition_pont_thermiqueField;
        
        /// <summary>
        /// Stored independently: nothing in this class sums or checks it against the other
        /// deperdition_ fields, so keeping them consistent is up to the caller.
        /// </summary>
        private double deperdition_enveloppeField;

        /// <summary>
        /// Like every property in this class, the getter and setter only copy the backing field and
        /// do no range checks, so negative or NaN values are stored and serialized as given.
        /// </summary>
        public double hvent {
            get {
                return this.hventField;
            }
            set {
                this.hventField = value;
            }
        }
        
        public double hperm {
            get {
                return this.hpermField;
            }
            set {
                this.hpermField = value;
            }
        }
        
        public double deperdition_renouvellement_air {
            get {
                return this.deperdition_renouvellement_airField;
            }
            set {
                this.deperdition_renouvellement_airField = value;
            }
        }
        
        public double deperdition_mur {
            get {
                return this.deperdition_murField;
            }
            set {
                this.deperdition_murField = value;
            }
        }
        
        public double deperdition_plancher_bas {
            get {
                return this.deperdition_plancher_basField;
            }
            set {
                this.deperdition_plancher_basField = value;
            }
        }
        
        public double deperdition_plancher_haut {
            get {
                return this.deperdition_plancher_hautField;
            }
            set {
                this.deperdition_plancher_hautField = value;
            }
        }
        
        public double deperdition_baie_vitree {
            get {
                return this.deperdition_baie_vitreeField;
            }
            set {
                this.deperdition_baie_vitreeField = value;
            }
        }
        
        public double deperdition_porte {
            get {
                return this.deperdition_porteField;
            }
            set {
                this.deperdition_porteField = value;
            }
        }
        
        public double deperdition_pont_thermique {
            get {
                return this.deperdition_pont_thermiqueField;
            }
            set {
                this.deperdition_pont_thermiqueField = value;
            }
        }
        
        public double deperdition_enveloppe {
            get {
                return this.deperdition_enveloppeField;
            }
            set {
                this.deperdition_enveloppeField = value;
            }
        }
    }
    
    /// <summary>
    /// Holds three plain double values, each always written and each 0 when never assigned.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dpeLogement_neufSortieApport_et_besoin {
        
        private double besoin_chField;
        
        private double besoin_ecsField;
        
        private double besoin_frField;

        /// <summary>
        /// No validation: any double, including a negative one, is accepted and written.
        /// </summary>
        public double besoin_ch {
            get {
                return this.besoin_chField;
            }
            set {
                this.besoin_chField = value;
            }
        }
        
        public double besoin_ecs {
            get {
                return this.besoin_ecsField;
            }
            set {
                this.besoin_ecsField = value;
            }
        }
        
        public double besoin_fr {
            get {
                return this.besoin_frField;
            }
            set {
                this.besoin_frField = value;
            }
        }
    }

    /// <summary>
    /// Eleven plain double values, each always written; unset ones come out as 0.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class dpeLogement_neufSortieEf_conso {
        
        private double conso_chField;
        
        /// <summary>
        /// Paired by name with conso_ch, but the two are stored separately and never derived from
        /// each other here.
        /// </summary>
        private double conso_ch_depensierField;
        
        private double conso_ecsField;
        
        private double conso_ecs_depensierField;
        
        private double conso_eclairageField;
        
        private double conso_auxiliaire_ventilationField;
        
        private double conso_totale_auxiliaireField;
        
        private double conso_frField;
        
        private double conso_fr_depensierField;
        
        /// <summary>
        /// Not computed from the per-use fields above; the caller sets it directly, so it can
        /// disagree with them.
        /// </summary>
        private double conso_5_usagesField;
        
        /// <summary>
        /// Also stored as given rather than derived from conso_5_usages; the class has no area
        /// field to divide by, so any per-area figure must be worked out before it is assigned.
        /// </summary>
        private double conso_5_usages_m2Field;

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
        
        public double conso_ecs {
            get {
                return this.conso_ecsField;
            }
            set {
                this.conso_ecsField = value;
            }
        }
        
        public double conso_ecs_depensier {
            get {
                return this.conso_ecs_depensierField;
            }
            set {
                this.conso_ecs_depensierField = value;
            }
        }
        
        public double conso_eclairage {
            get {
                return this.conso_eclairageField;
            }
            set {
                this.conso_eclairageField = value;
            }
        }
        
        public double conso_auxiliaire_ventilation {
            get {
                return this.conso_auxiliaire_ventilationField;
            }
            set {
                this.conso_auxiliaire_ventilationField = value;
            }
        }
        
        public double conso_totale_auxiliaire {
            get {
                return this.conso_totale_auxiliaireField;
            }
            set {
                this.conso_totale_auxiliaireField = value;
            }
        }
        
        public double conso_fr {
            get {
                return this.conso_frField;
            }
            set {
                this.conso_frField = value;
            }
        }
        
        public double conso_fr_depensier {
            get {
                return this.conso_fr_depensierField;
            }
            set {
                this.conso_fr_depensierField = value;
            }
        }
        
        public double conso_5_usages {
            get {
                return this.conso_5_usagesField;
            }
            set {
                this.conso_5_usagesField = value;
            }
        }
        
        public double conso_5_usages_m2 {
            get {
                return this.conso_5_usages_m2Field;
            }
            set {
                this.conso_5_usages_m2Field = value;
            }
        }
    }
}
