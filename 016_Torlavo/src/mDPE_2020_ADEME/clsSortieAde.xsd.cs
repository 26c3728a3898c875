/*
 * Models one XML record as plain objects that XmlSerializer writes to and reads from XML.
 * logementSortie is the root, and each of its reference-typed properties points to a group object,
 * such as logementSortieDeperdition, logementSortieApport_et_besoin or logementSortieEf_conso,
 * that holds numeric values. No member computes or checks anything: every setter stores its value
 * and every getter returns it, so totals and paired values agree only as far as the filling code
 * makes them. A caller builds the tree by creating each group, setting its numbers and assigning
 * it to the root before serializing. Any group left unassigned stays null, and any double left
 * unset stays 0.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementSortie {
        
        /// <summary>
        /// Root of the tree; the [Serializable] and DebuggerStepThrough attributes above the class
        /// let runtime serialization copy these fields and let the debugger step over the
        /// accessors. Every field here is a reference that starts null, and XmlSerializer writes no
        /// element for a null one unless its property asks for nil, as confort_ete does.
        /// </summary>
        private logementSortieDeperdition deperditionField;
        
        /// <summary>
        /// Like deperditionField, this is only a reference to a separate group object; assigning
        /// the same instance to two roots shares it, so a change through one root shows in the
        /// other.
        /// </summary>
        private logementSortieApport_et_besoin apport_et_besoinField;
        
        private logementSortieEf_conso ef_consoField;
        
        private logementSortieEp_conso ep_consoField;
        
        private logementSortieEmission_ges emission_gesField;
        
        private logementSortieCout coutField;
        
        private logementSortieProduction_electricite production_electriciteField;
        
        /// <summary>
        /// A null array leaves the whole sortie_par_energie_collection wrapper out of the XML,
        /// while an empty array writes the wrapper with no children.
        /// </summary>
        private logementSortieSortie_par_energie[] sortie_par_energie_collectionField;
        
        /// <summary>
        /// The only root field whose property is marked IsNullable=true, so it is the only group
        /// that can appear as an explicit nil element.
        /// </summary>
        private logementSortieConfort_ete confort_eteField;
        
        private logementSortieQualite_isolation qualite_isolationField;
        
        /// <summary>
        /// Property names double as XML element names, and elements are written in the order the
        /// properties are declared, so renaming or moving any property here changes the produced
        /// XML.
        /// </summary>
        public logementSortieDeperdition deperdition {
            get {
                return this.deperditionField;
            }
            set {
                this.deperditionField = value;
            }
        }
        
        public logementSortieApport_et_besoin apport_et_besoin {
            get {
                return this.apport_et_besoinField;
            }
            set {
                this.apport_et_besoinField = value;
            }
        }
        
        public logementSortieEf_conso ef_conso {
            get {
                return this.ef_consoField;
            }
            set {
                this.ef_consoField = value;
            }
        }
        
        public logementSortieEp_conso ep_conso {
            get {
                return this.ep_consoField;
            }
            set {
                this.ep_consoField = value;
            }
        }
        
        public logementSortieEmission_ges emission_ges {
            get {
                return this.emission_gesField;
            }
            set {
                this.emission_gesField = value;
            }
        }
        
        public logementSortieCout cout {
            get {
                return this.coutField;
            }
            set {
                this.coutField = value;
            }
        }
        
        public logementSortieProduction_electricite production_electricite {
            get {
                return this.production_electriciteField;
            }
            set {
                this.production_electriciteField = value;
            }
        }
        
        /// <summary>
        /// Written as one sortie_par_energie_collection wrapper holding one sortie_par_energie
        /// child per array item, in array order; with three entries the wrapper has three children.
        /// IsNullable=false means a null item is never written as an xsi:nil element.
        /// </summary>
        [System.Xml.Serialization.XmlArrayItemAttribute("sortie_par_energie", IsNullable=false)]
        public logementSortieSortie_par_energie[] sortie_par_energie_collection {
            get {
                return this.sortie_par_energie_collectionField;
            }
            set {
                this.sortie_par_energie_collectionField = value;
            }
        }
        
        /// <summary>
        /// When confort_ete is null, the serializer writes an empty confort_ete element carrying
        /// xsi:nil="true" instead of leaving it out. Reading such an element back sets the property
        /// to null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public logementSortieConfort_ete confort_ete {
            get {
                return this.confort_eteField;
            }
            set {
                this.confort_eteField = value;
            }
        }
        
        /// <summary>
        /// Last element written under the root, because it is the last property declared.
        /// </summary>
        public logementSortieQualite_isolation qualite_isolation {
            get {
                return this.qualite_isolationField;
            }
            set {
                this.qualite_isolationField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementSortieDeperdition {
        
        /// <summary>
        /// Every member of this group is a plain double with no null state. XmlSerializer therefore
        /// always writes each one, so an unset field appears as 0. An element missing on read
        /// leaves its field at 0.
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
        /// Stored exactly as assigned; nothing in this class derives it from the other deperdition_
        /// fields, so changing one of those leaves this value untouched.
        /// </summary>
        private double deperdition_enveloppeField;
        
        /// <summary>
        /// The setters do no validation: negative values, NaN and infinities are stored as given,
        /// and XmlSerializer writes NaN and the infinities as NaN, INF and -INF.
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
        
        /// <summary>
        /// Element order in the output follows this declaration order, so hvent and hperm are
        /// written before deperdition_renouvellement_air.
        /// </summary>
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
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementSortieApport_et_besoin {
        
        /// <summary>
        /// Many fields here come in pairs, with a _depensier name next to the same name without
        /// that suffix. Each is a separate double, and setting one never changes its partner.
        /// </summary>
        private double surface_sud_equivalenteField;
        
        private double apport_solaire_frField;
        
        private double apport_interne_frField;
        
        private double apport_solaire_chField;
        
        private double apport_interne_chField;
        
        /// <summary>
        /// No range is enforced on this or its _depensier partner; any double, including values
        /// above 1 or below 0, is stored and written as given.
        /// </summary>
        private double fraction_apport_gratuit_chField;
        
        private double fraction_apport_gratuit_depensier_chField;
        
        private double pertes_distribution_ecs_recupField;
        
        private double pertes_distribution_ecs_recup_depensierField;
        
        private double pertes_stockage_ecs_recupField;
        
        private double pertes_generateur_ch_recupField;
        
        private double pertes_generateur_ch_recup_depensierField;
        
        /// <summary>
        /// Held as a double, so a fractional value is kept; 2.5 is written as 2.5.
        /// </summary>
        private double nadeqField;
        
        private double v40_ecs_journalierField;
        
        private double v40_ecs_journalier_depensierField;
        
        private double besoin_chField;
        
        private double besoin_ch_depensierField;
        
        private double besoin_ecsField;
        
        private double besoin_ecs_depensierField;
        
        private double besoin_frField;
        
        private double besoin_fr_depensierField;
        
        /// <summary>
        /// XmlSerializer formats each double with invariant culture, so 12.75 is always written
        /// with a dot, whatever the machine's regional settings.
        /// </summary>
        public double surface_sud_equivalente {
            get {
                return this.surface_sud_equivalenteField;
            }
            set {
                this.surface_sud_equivalenteField = value;
            }
        }
        
        public double apport_solaire_fr {
            get {
                return this.apport_solaire_frField;
            }
            set {
                this.apport_solaire_frField = value;
            }
        }
        
        public double apport_interne_fr {
            get {
                return this.apport_interne_frField;
            }
            set {
                this.apport_interne_frField = value;
            }
        }
        
        public double apport_solaire_ch {
            get {
                return this.apport_solaire_chField;
            }
            set {
                this.apport_solaire_chField = value;
            }
        }
        
        public double apport_interne_ch {
            get {
                return this.apport_interne_chField;
            }
            set {
                this.apport_interne_chField = value;
            }
        }
        
        public double fraction_apport_gratuit_ch {
            get {
                return this.fraction_apport_gratuit_chField;
            }
            set {
                this.fraction_apport_gratuit_chField = value;
            }
        }
        
        public double fraction_apport_gratuit_depensier_ch {
            get {
                return this.fraction_apport_gratuit_depensier_chField;
            }
            set {
                this.fraction_apport_gratuit_depensier_chField = value;
            }
        }
        
        public double pertes_distribution_ecs_recup {
            get {
                return this.pertes_distribution_ecs_recupField;
            }
            set {
                this.pertes_distribution_ecs_recupField = value;
            }
        }
        
        public double pertes_distribution_ecs_recup_depensier {
            get {
                return this.pertes_distribution_ecs_recup_depensierField;
            }
            set {
                this.pertes_distribution_ecs_recup_depensierField = value;
            }
        }
        
        public double pertes_stockage_ecs_recup {
            get {
                return this.pertes_stockage_ecs_recupField;
            }
            set {
                this.pertes_stockage_ecs_recupField = value;
            }
        }
        
        public double pertes_generateur_ch_recup {
            get {
                return this.pertes_generateur_ch_recupField;
            }
            set {
                this.pertes_generateur_ch_recupField = value;
            }
        }
        
        public double pertes_generateur_ch_recup_depensier {
            get {
                return this.pertes_generateur_ch_recup_depensierField;
            }
            set {
                this.pertes_generateur_ch_recup_depensierField = value;
            }
        }
        
        public double nadeq {
            get {
                return this.nadeqField;
            }
            set {
                this.nadeqField = value;
            }
        }
        
        public double v40_ecs_journalier {
            get {
                return this.v40_ecs_journalierField;
            }
            set {
                this.v40_ecs_journalierField = value;
            }
        }
        
        public double v40_ecs_journalier_depensier {
            get {
                return this.v40_ecs_journalier_depensierField;
            }
            set {
                this.v40_ecs_journalier_depensierField = value;
            }
        }
        
        /// <summary>
        /// The besoin_ fields are independent stored values; nothing here recomputes them from the
        /// apport_ or pertes_ fields above.
        /// </summary>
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
        
        public double besoin_ecs {
            get {
                return this.besoin_ecsField;
            }
            set {
                this.besoin_ecsField = value;
            }
        }
        
        public double besoin_ecs_depensier {
            get {
                return this.besoin_ecs_depensierField;
            }
            set {
                this.besoin_ecs_depensierField = value;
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
        
        public double besoin_fr_depensier {
            get {
                return this.besoin_fr_depensierField;
            }
            set {
                this.besoin_fr_depensierField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public partial class logementSortieEf_conso {
        
        /// <summary>
        /// Mostly plain doubles that are always written, plus one nullable value whose output is
        /// governed by a separate Specified flag. That pair is the only member in this group that
        /// can be left out of the XML.
        /// </summary>
        private double conso_chField;
        
        private double conso_ch_depensierField;
        
        private double conso_ecsField;
        
        private double conso_ecs_depensierField;
        
        private double conso_eclairageField;
        
        private double conso_auxiliaire_generation_chField;
        
        private double conso_auxiliaire_generation_ch_depensierField;
        
        private double conso_auxiliaire_distribution_chField;
        
        private double conso_auxiliaire_generation_ecsField;
        
        private double conso_auxiliaire_generation_ecs_depensierField;
        
        private double conso_auxiliaire_distribution_ecsField;
        
        /// <summary>
        /// Nullable&lt;double&gt; lets this one value be absent or nil, unlike its neighbours;
        /// whether it is written at all depends on conso_auxiliaire_distribution_frFieldSpecified.
        /// </summary>
        private System.Nullable<double> conso_auxiliaire_distribution_frField;
        
        /// <summary>
        /// Starts false and is not changed by the value's setter, so until a caller sets
        /// conso_auxiliaire_distribution_frSpecified to true, the element is omitted even after a
        /// value is assigned.
        /// </summary>
        private bool conso_auxiliaire_distribution_frFieldSpecified;
        
        private double conso_auxiliaire_ventilationField;
        
        private double conso_totale_auxiliaireField;
        
        private double conso_frField;
        
        private double conso_fr_depensierField;
        
        private double conso_5_usagesField;
        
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
        
        public double conso_auxiliaire_generation_ch {
            get {
                return this.conso_auxiliaire_generation_chField;
            }
            set {
                this.conso_auxiliaire_generation_chField = value;
            }
        }
        
        public double conso_auxiliaire_generation_ch_depensier {
            get {
                return this.conso_auxiliaire_generation_ch_depensierField;
            }
            set {
                this.conso_auxiliaire_generation_ch_depensierField = value;
            }
        }
        
        public double conso_auxiliaire_distribution_ch {
            get {
                return this.conso_auxiliaire_distribution_chField;
            }
            set {
                this.conso_auxiliaire_distribution_chField = value;
            }
        }
        
        public double conso_auxiliaire_generation_ecs {
            get {
                return this.conso_auxiliaire_generation_ecsField;
            }
            set {
                this.conso_auxiliaire_generation_ecsField = value;
            }
        }
        
        public double conso_auxiliaire_generation_ecs_depensier {
            get {
                return this.conso_auxiliaire_generation_ecs_depensierField;
            }
            set {
                this.conso_auxiliaire_generation_ecs_depensierField = value;
            }
        }
        
        public double conso_auxiliaire_distribution_ecs {
            get {
                return this.conso_auxiliaire_distribution_ecsField;
            }
            set {
                this.conso_auxiliaire_distribution_ecsField = value;
            }
        }
        
        /// <summary>
        /// Writing has three outcomes. With Specified false, the element is omitted. With Specified
        /// true and null, it is written with xsi:nil="true". With Specified true and 1.5, it is
        /// written as 1.5. On reading, any present element sets the flag to true, and an xsi:nil
        /// one leaves the value null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> conso_auxiliaire_distribution_fr {
            get {
                return this.conso_auxiliaire_distribution_frField;
            }
            set {
                this.conso_auxiliaire_distribution_frField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps the flag out of the XML. XmlSerializer still finds it by the name
        /// conso_auxiliaire_distribution_frSpecified and consults it before writing
        /// conso_auxiliaire_distribution_fr, so renaming either member breaks the link and changes
        /// when the element appears.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conso_auxiliaire_distribution_frSpecified {
            get {
                return this.conso_auxiliaire_distribution_frFieldSpecified;
            }
            set {
                this.conso_auxiliaire_distribution_frFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Back to plain doubles after the nullable pair; this and the following members are always
        /// written, even when 0.
        /// </summary>
        public double conso_auxiliaire_ventilation {
            get {
                return this.conso_auxiliaire_ventilationField;
            }
            set {
                this.conso_auxiliaire_ventilationField = value;
            }
        }
        
        /// <summary>
        /// Stored as assigned, not summed here from the conso_auxiliaire_ fields, so updating one
        /// of them does not update this total.
        /// </summary>
        public double conso_totale_auxiliaire {
            get {
                return this.conso_totale_auxiliaireField;
            }
            set {
                this.conso_totale_auxiliaireField = value;
            }
        }
        
        /// <summary>
        /// Like the other _depensier pairs, conso_fr and conso_fr_depensier are set independently.
        /// </summary>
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
        
        /// <summary>
        /// Not derived from the per-use fields above; it holds whatever the caller assigned.
        /// </summary>
        public double conso_5_usages {
            get {
                return this.conso_5_usagesField;
            }
            set {
                this.conso_5_usagesField = value;
            }
        }
        
        /// <summary>
        /// Separate from conso_5_usages: setting either leaves the other unchanged, and neither is
        /// checked against any surface value.
        /// </summary>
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
