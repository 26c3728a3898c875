namespace Torlavo.mDPE_2020_ADEME {
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufCaracteristique_generale {
        
        private int annee_constructionField;
        
        private int enum_periode_construction_idField;
        
        private int enum_methode_application_dpe_log_idField;
        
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
        
        /// <remarks/>
        public int annee_construction {
            get {
                return this.annee_constructionField;
            }
            set {
                this.annee_constructionField = value;
            }
        }
        
        /// <remarks/>
        public int enum_periode_construction_id {
            get {
                return this.enum_periode_construction_idField;
            }
            set {
                this.enum_periode_construction_idField = value;
            }
        }
        
        /// <remarks/>
        public int enum_methode_application_dpe_log_id {
            get {
                return this.enum_methode_application_dpe_log_idField;
            }
            set {
                this.enum_methode_application_dpe_log_idField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_habitable_logement {
            get {
                return this.surface_habitable_logementField;
            }
            set {
                this.surface_habitable_logementField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_habitable_logementSpecified {
            get {
                return this.surface_habitable_logementFieldSpecified;
            }
            set {
                this.surface_habitable_logementFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> nombre_niveau_immeuble {
            get {
                return this.nombre_niveau_immeubleField;
            }
            set {
                this.nombre_niveau_immeubleField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_niveau_immeubleSpecified {
            get {
                return this.nombre_niveau_immeubleFieldSpecified;
            }
            set {
                this.nombre_niveau_immeubleFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> nombre_niveau_logement {
            get {
                return this.nombre_niveau_logementField;
            }
            set {
                this.nombre_niveau_logementField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_niveau_logementSpecified {
            get {
                return this.nombre_niveau_logementFieldSpecified;
            }
            set {
                this.nombre_niveau_logementFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public double hsp {
            get {
                return this.hspField;
            }
            set {
                this.hspField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_habitable_immeuble {
            get {
                return this.surface_habitable_immeubleField;
            }
            set {
                this.surface_habitable_immeubleField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_habitable_immeubleSpecified {
            get {
                return this.surface_habitable_immeubleFieldSpecified;
            }
            set {
                this.surface_habitable_immeubleFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_tertiaire_immeuble {
            get {
                return this.surface_tertiaire_immeubleField;
            }
            set {
                this.surface_tertiaire_immeubleField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_tertiaire_immeubleSpecified {
            get {
                return this.surface_tertiaire_immeubleFieldSpecified;
            }
            set {
                this.surface_tertiaire_immeubleFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> nombre_appartement {
            get {
                return this.nombre_appartementField;
            }
            set {
                this.nombre_appartementField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_appartementSpecified {
            get {
                return this.nombre_appartementFieldSpecified;
            }
            set {
                this.nombre_appartementFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> appartement_non_visite {
            get {
                return this.appartement_non_visiteField;
            }
            set {
                this.appartement_non_visiteField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool appartement_non_visiteSpecified {
            get {
                return this.appartement_non_visiteFieldSpecified;
            }
            set {
                this.appartement_non_visiteFieldSpecified = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufMeteo {
        
        private int enum_zone_climatique_idField;
        
        private int enum_classe_altitude_idField;
        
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
    public class dpeLogement_neufEnveloppe {
        
        private dpeLogement_neufEnveloppeInertie inertieField;
        
        private dpeLogement_neufEnveloppeMur[] mur_collectionField;
        
        private dpeLogement_neufEnveloppePlancher_bas[] plancher_bas_collectionField;
        
        private dpeLogement_neufEnveloppePlancher_haut[] plancher_haut_collectionField;
        
        private dpeLogement_neufEnveloppeBaie_vitree[] baie_vitree_collectionField;
        
        private dpeLogement_neufEnveloppePorte[] porte_collectionField;
        
        private dpeLogement_neufEnveloppePont_thermique[] pont_thermique_collectionField;
        
        /// <remarks/>
        public dpeLogement_neufEnveloppeInertie inertie {
            get {
                return this.inertieField;
            }
            set {
                this.inertieField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("mur", IsNullable=false)]
        public dpeLogement_neufEnveloppeMur[] mur_collection {
            get {
                return this.mur_collectionField;
            }
            set {
                this.mur_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("plancher_bas")]
        public dpeLogement_neufEnveloppePlancher_bas[] plancher_bas_collection {
            get {
                return this.plancher_bas_collectionField;
            }
            set {
                this.plancher_bas_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("plancher_haut")]
        public dpeLogement_neufEnveloppePlancher_haut[] plancher_haut_collection {
            get {
                return this.plancher_haut_collectionField;
            }
            set {
                this.plancher_haut_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("baie_vitree")]
        public dpeLogement_neufEnveloppeBaie_vitree[] baie_vitree_collection {
            get {
                return this.baie_vitree_collectionField;
            }
            set {
                this.baie_vitree_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("porte")]
        public dpeLogement_neufEnveloppePorte[] porte_collection {
            get {
                return this.porte_collectionField;
            }
            set {
                this.porte_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("pont_thermique", IsNullable=false)]
        public dpeLogement_neufEnveloppePont_thermique[] pont_thermique_collection {
            get {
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
    public class dpeLogement_neufEnveloppeInertie {
        
        private int enum_classe_inertie_idField;
        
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
    public class dpeLogement_neufEnveloppeMur {
        
        private dpeLogement_neufEnveloppeMurDonnee_entree donnee_entreeField;
        
        private dpeLogement_neufEnveloppeMurDonnee_intermediaire donnee_intermediaireField;
        
        /// <remarks/>
        public dpeLogement_neufEnveloppeMurDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        /// <remarks/>
        public dpeLogement_neufEnveloppeMurDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
