namespace Torlavo.mDPE_2020_ADEME {
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public class t_adresse {
        
        private string adresse_brutField;
        
        private string code_postal_brutField;
        
        private string nom_commune_brutField;
        
        private string label_brutField;
        
        private string label_brut_avec_complementField;
        
        private int enum_statut_geocodage_ban_idField;
        
        private System.DateTime ban_date_appelField;
        
        private string ban_idField;
        
        private string ban_id_ban_adresseField;
        
        private string ban_labelField;
        
        private string ban_housenumberField;
        
        private string ban_streetField;
        
        private string ban_citycodeField;
        
        private string ban_postcodeField;
        
        private string ban_cityField;
        
        private System.Nullable<t_adresseBan_type> ban_typeField;
        
        private bool ban_typeFieldSpecified;
        
        private System.Nullable<double> ban_scoreField;
        
        private bool ban_scoreFieldSpecified;
        
        private System.Nullable<double> ban_xField;
        
        private bool ban_xFieldSpecified;
        
        private System.Nullable<double> ban_yField;
        
        private bool ban_yFieldSpecified;
        
        private string compl_nom_residenceField;
        
        private string compl_ref_batimentField;
        
        private System.Nullable<int> compl_etage_appartementField;
        
        private bool compl_etage_appartementFieldSpecified;
        
        private string compl_ref_cage_escalierField;
        
        private string compl_ref_logementField;
        
        public string adresse_brut {
            get {
                return this.adresse_brutField;
            }
            set {
                this.adresse_brutField = value;
            }
        }
        
        public string code_postal_brut {
            get {
                return this.code_postal_brutField;
            }
            set {
                this.code_postal_brutField = value;
            }
        }
        
        public string nom_commune_brut {
            get {
                return this.nom_commune_brutField;
            }
            set {
                this.nom_commune_brutField = value;
            }
        }
        
        public string label_brut {
            get {
                return this.label_brutField;
            }
            set {
                this.label_brutField = value;
            }
        }
        
        public string label_brut_avec_complement {
            get {
                return this.label_brut_avec_complementField;
            }
            set {
                this.label_brut_avec_complementField = value;
            }
        }
        
        public int enum_statut_geocodage_ban_id {
            get {
                return this.enum_statut_geocodage_ban_idField;
            }
            set {
                this.enum_statut_geocodage_ban_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(DataType="date")]
        public System.DateTime ban_date_appel {
            get {
                return this.ban_date_appelField;
            }
            set {
                this.ban_date_appelField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_id {
            get {
                return this.ban_idField;
            }
            set {
                this.ban_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_id_ban_adresse {
            get {
                return this.ban_id_ban_adresseField;
            }
            set {
                this.ban_id_ban_adresseField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_label {
            get {
                return this.ban_labelField;
            }
            set {
                this.ban_labelField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_housenumber {
            get {
                return this.ban_housenumberField;
            }
            set {
                this.ban_housenumberField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_street {
            get {
                return this.ban_streetField;
            }
            set {
                this.ban_streetField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_citycode {
            get {
                return this.ban_citycodeField;
            }
            set {
                this.ban_citycodeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_postcode {
            get {
                return this.ban_postcodeField;
            }
            set {
                this.ban_postcodeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ban_city {
            get {
                return this.ban_cityField;
            }
            set {
                this.ban_cityField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<t_adresseBan_type> ban_type {
            get {
                return this.ban_typeField;
            }
            set {
                this.ban_typeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ban_typeSpecified {
            get {
                return this.ban_typeFieldSpecified;
            }
            set {
                this.ban_typeFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ban_score {
            get {
                return this.ban_scoreField;
            }
            set {
                this.ban_scoreField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ban_scoreSpecified {
            get {
                return this.ban_scoreFieldSpecified;
            }
            set {
                this.ban_scoreFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ban_x {
            get {
                return this.ban_xField;
            }
            set {
                this.ban_xField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ban_xSpecified {
            get {
                return this.ban_xFieldSpecified;
            }
            set {
                this.ban_xFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ban_y {
            get {
                return this.ban_yField;
            }
            set {
                this.ban_yField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ban_ySpecified {
            get {
                return this.ban_yFieldSpecified;
            }
            set {
                this.ban_yFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string compl_nom_residence {
            get {
                return this.compl_nom_residenceField;
            }
            set {
                this.compl_nom_residenceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string compl_ref_batiment {
            get {
                return this.compl_ref_batimentField;
            }
            set {
                this.compl_ref_batimentField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> compl_etage_appartement {
            get {
                return this.compl_etage_appartementField;
            }
            set {
                this.compl_etage_appartementField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool compl_etage_appartementSpecified {
            get {
                return this.compl_etage_appartementFieldSpecified;
            }
            set {
                this.compl_etage_appartementFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string compl_ref_cage_escalier {
            get {
                return this.compl_ref_cage_escalierField;
            }
            set {
                this.compl_ref_cage_escalierField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string compl_ref_logement {
            get {
                return this.compl_ref_logementField;
            }
            set {
                this.compl_ref_logementField = value;
            }
        }
    }
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="", IsNullable=false)]
    public class logement {
        
        private logementCaracteristique_generale caracteristique_generaleField;
        
        private logementMeteo meteoField;
        
        private logementEnveloppe enveloppeField;
        
        private logementVentilation[] ventilation_collectionField;
        
        private logementClimatisation[] climatisation_collectionField;
        
        private logementProduction_elec_enr production_elec_enrField;
        
        private logementInstallation_ecs[] installation_ecs_collectionField;
        
        private logementInstallation_chauffage[] installation_chauffage_collectionField;
        
        private logementSortie sortieField;
        
        private logementEtape_travaux etape_travauxField;
        
        public logementCaracteristique_generale caracteristique_generale {
            get {
                return this.caracteristique_generaleField;
            }
            set {
                this.caracteristique_generaleField = value;
            }
        }
        
        public logementMeteo meteo {
            get {
                return this.meteoField;
            }
            set {
                this.meteoField = value;
            }
        }
        
        public logementEnveloppe enveloppe {
            get {
                return this.enveloppeField;
            }
            set {
                this.enveloppeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("ventilation", IsNullable=false)]
        public logementVentilation[] ventilation_collection {
            get {
                return this.ventilation_collectionField;
            }
            set {
                this.ventilation_collectionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("climatisation")]
        public logementClimatisation[] climatisation_collection {
            get {
                return this.climatisation_collectionField;
            }
            set {
                this.climatisation_collectionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public logementProduction_elec_enr production_elec_enr {
            get {
                return this.production_elec_enrField;
            }
            set {
                this.production_elec_enrField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("installation_ecs", IsNullable=false)]
        public logementInstallation_ecs[] installation_ecs_collection {
            get {
                return this.installation_ecs_collectionField;
            }
            set {
                this.installation_ecs_collectionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlArrayItemAttribute("installation_chauffage", IsNullable=false)]
        public logementInstallation_chauffage[] installation_chauffage_collection {
            get {
                return this.installation_chauffage_collectionField;
            }
            set {
                this.installation_chauffage_collectionField = value;
            }
        }
        
        public logementSortie sortie {
            get {
                return this.sortieField;
            }
            set {
                this.sortieField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public logementEtape_travaux etape_travaux {
            get {
                return this.etape_travauxField;
            }
            set {
                this.etape_travauxField = value;
            }
        }
    }

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementCaracteristique_generale
    {

        private System.Nullable<int> annee_constructionField;

        private bool annee_constructionFieldSpecified;

        private int enum_periode_construction_idField;

        private int enum_methode_application_dpe_log_idField;

        private System.Nullable<int> enum_calcul_echantillonnage_idField;

        private bool enum_calcul_echantillonnage_idFieldSpecified;

        private System.Nullable<double> surface_habitable_logementField;

        private bool surface_habitable_logementFieldSpecified;

        private System.Nullable<int> nombre_niveau_immeubleField;

        private bool nombre_niveau_immeubleFieldSpecified;

        private System.Nullable<int> nombre_niveau_logementField;

        private bool nombre_niveau_logementFieldSpecified;

        private double hspField;

        private System.Nullable<double> surface_habitable_immeubleField;

        private bool surface_habitable_immeubleFieldSpecified;

        private System.Nullable<double> surface_tertiaire_immeubleField;

        private bool surface_tertiaire_immeubleFieldSpecified;

        private System.Nullable<int> nombre_appartementField;

        private bool nombre_appartementFieldSpecified;

        private System.Nullable<int> appartement_non_visiteField;

        private bool appartement_non_visiteFieldSpecified;

        private int enum_scenario_idField;

        private int enum_etape_idField;

        private string nom_scenarioField;

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> annee_construction
        {
            get
            {
                return this.annee_constructionField;
            }
            set
            {
                this.annee_constructionField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool annee_constructionSpecified
        {
            get
            {
                return this.annee_constructionFieldSpecified;
            }
            set
            {
                this.annee_constructionFieldSpecified = value;
            }
        }

        public int enum_periode_construction_id
        {
            get
            {
                return this.enum_periode_construction_idField;
            }
            set
            {
                this.enum_periode_construction_idField = value;
            }
        }

        public int enum_methode_application_dpe_log_id
        {
            get
            {
                return this.enum_methode_application_dpe_log_idField;
            }
            set
            {
                this.enum_methode_application_dpe_log_idField = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> enum_calcul_echantillonnage_id
        {
            get
            {
                return this.enum_calcul_echantillonnage_idField;
            }
            set
            {
                this.enum_calcul_echantillonnage_idField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_calcul_echantillonnage_idSpecified
        {
            get
            {
                return this.enum_calcul_echantillonnage_idFieldSpecified;
            }
            set
            {
                this.enum_calcul_echantillonnage_idFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> surface_habitable_logement
        {
            get
            {
                return this.surface_habitable_logementField;
            }
            set
            {
                this.surface_habitable_logementField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_habitable_logementSpecified
        {
            get
            {
                return this.surface_habitable_logementFieldSpecified;
            }
            set
            {
                this.surface_habitable_logementFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> nombre_niveau_immeuble
        {
            get
            {
                return this.nombre_niveau_immeubleField;
            }
            set
            {
                this.nombre_niveau_immeubleField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_niveau_immeubleSpecified
        {
            get
            {
                return this.nombre_niveau_immeubleFieldSpecified;
            }
            set
            {
                this.nombre_niveau_immeubleFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> nombre_niveau_logement
        {
            get
            {
                return this.nombre_niveau_logementField;
            }
            set
            {
                this.nombre_niveau_logementField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_niveau_logementSpecified
        {
            get
            {
                return this.nombre_niveau_logementFieldSpecified;
            }
            set
            {
                this.nombre_niveau_logementFieldSpecified = value;
            }
        }

        public double hsp
        {
            get
            {
                return this.hspField;
            }
            set
            {
                this.hspField = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> surface_habitable_immeuble
        {
            get
            {
                return this.surface_habitable_immeubleField;
            }
            set
            {
                this.surface_habitable_immeubleField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_habitable_immeubleSpecified
        {
            get
            {
                return this.surface_habitable_immeubleFieldSpecified;
            }
            set
            {
                this.surface_habitable_immeubleFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<double> surface_tertiaire_immeuble
        {
            get
            {
                return this.surface_tertiaire_immeubleField;
            }
            set
            {
                this.surface_tertiaire_immeubleField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_tertiaire_immeubleSpecified
        {
            get
            {
                return this.surface_tertiaire_immeubleFieldSpecified;
            }
            set
            {
                this.surface_tertiaire_immeubleFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> nombre_appartement
        {
            get
            {
                return this.nombre_appartementField;
            }
            set
            {
                this.nombre_appartementField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_appartementSpecified
        {
            get
            {
                return this.nombre_appartementFieldSpecified;
            }
            set
            {
                this.nombre_appartementFieldSpecified = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public System.Nullable<int> appartement_non_visite
        {
            get
            {
                return this.appartement_non_visiteField;
            }
            set
            {
                this.appartement_non_visiteField = value;
            }
        }

        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool appartement_non_visiteSpecified
        {
            get
            {
                return this.appartement_non_visiteFieldSpecified;
            }
            set
            {
                this.appartement_non_visiteFieldSpecified = value;
            }
        }

        public int enum_scenario_id
        {
            get
            {
                return this.enum_scenario_idField;
            }
            set
            {
                this.enum_scenario_idField = value;
            }
        }

        public int enum_etape_id
        {
            get
            {
                return this.enum_etape_idField;
            }
            set
            {
                this.enum_etape_idField = value;
            }
        }

        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string nom_scenario
        {
            get
            {
                return this.nom_scenarioField;
            }
            set
            {
                this.nom_scenarioField = value;
            }
        }
    }
}
