namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3761.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeMurDonnee_intermediaire {
        
        private double bField;
        
        private double umurField;
        
        private System.Nullable<double> umur0Field;
        
        private bool umur0FieldSpecified;
        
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

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3761.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePlancher_bas {
        
        private logementEnveloppePlancher_basDonnee_entree donnee_entreeField;
        
        private logementEnveloppePlancher_basDonnee_intermediaire donnee_intermediaireField;
        
        public logementEnveloppePlancher_basDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementEnveloppePlancher_basDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3761.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePlancher_basDonnee_entree {
        
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_lncField;
        
        private System.Nullable<int> tv_coef_reduction_deperdition_idField;
        
        private bool tv_coef_reduction_deperdition_idFieldSpecified;
        
        private System.Nullable<double> surface_aiuField;
        
        private bool surface_aiuFieldSpecified;
        
        private System.Nullable<double> surface_aueField;
        
        private bool surface_aueFieldSpecified;
        
        private System.Nullable<int> enum_cfg_isolation_lnc_idField;
        
        private bool enum_cfg_isolation_lnc_idFieldSpecified;
        
        private int enum_type_adjacence_idField;
        
        private double surface_paroi_opaqueField;
        
        private string paroi_lourdeField;
        
        private System.Nullable<double> upb0_saisiField;
        
        private bool upb0_saisiFieldSpecified;
        
        private System.Nullable<int> tv_upb0_idField;
        
        private bool tv_upb0_idFieldSpecified;
        
        private int enum_type_plancher_bas_idField;
        
        private int enum_methode_saisie_u0_idField;
        
        private System.Nullable<double> upb_saisiField;
        
        private bool upb_saisiFieldSpecified;
        
        private int enum_type_isolation_idField;
        
        private System.Nullable<int> enum_periode_isolation_idField;
        
        private bool enum_periode_isolation_idFieldSpecified;
        
        private System.Nullable<double> resistance_isolationField;
        
        private bool resistance_isolationFieldSpecified;
        
        private System.Nullable<double> epaisseur_isolationField;
        
        private bool epaisseur_isolationFieldSpecified;
        
        private System.Nullable<int> tv_upb_idField;
        
        private bool tv_upb_idFieldSpecified;
        
        private int enum_methode_saisie_u_idField;
        
        private int calcul_ueField;
        
        private System.Nullable<double> perimetre_ueField;
        
        private bool perimetre_ueFieldSpecified;
        
        private System.Nullable<double> surface_ueField;
        
        private bool surface_ueFieldSpecified;
        
        private System.Nullable<double> ueField;
        
        private bool ueFieldSpecified;
        
        private int enum_etat_composant_idField;
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_coef_reduction_deperdition_id {
            get {
                return this.tv_coef_reduction_deperdition_idField;
            }
            set {
                this.tv_coef_reduction_deperdition_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_coef_reduction_deperdition_idSpecified {
            get {
                return this.tv_coef_reduction_deperdition_idFieldSpecified;
            }
            set {
                this.tv_coef_reduction_deperdition_idFieldSpecified = value;
            }
        }
        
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
        
        public string paroi_lourde {
            get {
                return this.paroi_lourdeField;
            }
            set {
                this.paroi_lourdeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> upb0_saisi {
            get {
                return this.upb0_saisiField;
            }
            set {
                this.upb0_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool upb0_saisiSpecified {
            get {
                return this.upb0_saisiFieldSpecified;
            }
            set {
                this.upb0_saisiFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_upb0_id {
            get {
                return this.tv_upb0_idField;
            }
            set {
                this.tv_upb0_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_upb0_idSpecified {
            get {
                return this.tv_upb0_idFieldSpecified;
            }
            set {
                this.tv_upb0_idFieldSpecified = value;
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
        
        public int enum_methode_saisie_u0_id {
            get {
                return this.enum_methode_saisie_u0_idField;
            }
            set {
                this.enum_methode_saisie_u0_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> upb_saisi {
            get {
                return this.upb_saisiField;
            }
            set {
                this.upb_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool upb_saisiSpecified {
            get {
                return this.upb_saisiFieldSpecified;
            }
            set {
                this.upb_saisiFieldSpecified = value;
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_periode_isolation_id {
            get {
                return this.enum_periode_isolation_idField;
            }
            set {
                this.enum_periode_isolation_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_periode_isolation_idSpecified {
            get {
                return this.enum_periode_isolation_idFieldSpecified;
            }
            set {
                this.enum_periode_isolation_idFieldSpecified = value;
            }
        }
        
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_upb_id {
            get {
                return this.tv_upb_idField;
            }
            set {
                this.tv_upb_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_upb_idSpecified {
            get {
                return this.tv_upb_idFieldSpecified;
            }
            set {
                this.tv_upb_idFieldSpecified = value;
            }
        }
        
        public int enum_methode_saisie_u_id {
            get {
                return this.enum_methode_saisie_u_idField;
            }
            set {
                this.enum_methode_saisie_u_idField = value;
            }
        }
        
        public int calcul_ue {
            get {
                return this.calcul_ueField;
            }
            set {
                this.calcul_ueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> perimetre_ue {
            get {
                return this.perimetre_ueField;
            }
            set {
                this.perimetre_ueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool perimetre_ueSpecified {
            get {
                return this.perimetre_ueFieldSpecified;
            }
            set {
                this.perimetre_ueFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> surface_ue {
            get {
                return this.surface_ueField;
            }
            set {
                this.surface_ueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_ueSpecified {
            get {
                return this.surface_ueFieldSpecified;
            }
            set {
                this.surface_ueFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ue {
            get {
                return this.ueField;
            }
            set {
                this.ueField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ueSpecified {
            get {
                return this.ueFieldSpecified;
            }
            set {
                this.ueFieldSpecified = value;
            }
        }
        
        public int enum_etat_composant_id {
            get {
                return this.enum_etat_composant_idField;
            }
            set {
                this.enum_etat_composant_idField = value;
            }
        }
    }

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3761.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePlancher_basDonnee_intermediaire {
        
        private double bField;
        
        private double upbField;
        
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
        
        public double upb {
            get {
                return this.upbField;
            }
            set {
                this.upbField = value;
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> upb0 {
            get {
                return this.upb0Field;
            }
            set {
                this.upb0Field = value;
            }
        }
        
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

    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.8.3761.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePlancher_haut {
        
        private logementEnveloppePlancher_hautDonnee_entree donnee_entreeField;
        
        private logementEnveloppePlancher_hautDonnee_intermediaire donnee_intermediaireField;
        
        public logementEnveloppePlancher_hautDonnee_entree donnee_entree {
            get {
                return this.donnee_entreeField;
            }
            set {
                this.donnee_entreeField = value;
            }
        }
        
        public logementEnveloppePlancher_hautDonnee_intermediaire donnee_intermediaire {
            get {
                return this.donnee_intermediaireField;
            }
            set {
                this.donnee_intermediaireField = value;
            }
        }
    }
}
