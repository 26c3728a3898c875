/*
 * Plain data classes that System.Xml.Serialization.XmlSerializer maps to and from XML elements.
 * They cover administrative geolocation and addresses, an auditor block whose qualification is one
 * element out of three, and a dpeLogement_neuf block with its two sub-blocks. Each class only
 * keeps values in private backing fields behind get/set properties, with no validation or
 * computation, so every rule about the XML shape comes from the serialization attributes. Parents
 * hold children by reference: to produce a document, fill the leaf objects, assign them upward and
 * serialize the root. A document that is read back is walked from the root the same way.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    #pragma warning disable 1591

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class administratifGeolocalisation {
        
        /// <summary>
        /// Marked IsNullable=true, so a null value is written as an empty element carrying
        /// xsi:nil="true" instead of being left out. That nil marker reads back as null.
        /// </summary>
        private string invar_logementField;
        
        /// <summary>
        /// Same nil handling as invar_logement. The text is stored exactly as assigned, with no
        /// check on length, digits or format.
        /// </summary>
        private string numero_fiscal_localField;
        
        /// <summary>
        /// An empty string is written as an empty element without xsi:nil, so empty and null stay
        /// distinct both in the output and after reading it back.
        /// </summary>
        private string id_batiment_rnbField;
        
        /// <summary>
        /// Nil when null, like the other identifier strings of this class.
        /// </summary>
        private string rpls_log_idField;
        
        private string rpls_org_idField;
        
        /// <summary>
        /// Nil when null. The class does not require any identifier to be set, so several or none
        /// of them may be present at once.
        /// </summary>
        private string idparField;
        
        private string immatriculation_coproprieteField;
        
        /// <summary>
        /// No IsNullable here, so a null adresses is left out of the output entirely, and a
        /// document without that element deserializes to null.
        /// </summary>
        private administratifGeolocalisationAdresses adressesField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string invar_logement {
            // The serializer calls this getter while writing and the setter while reading, so any
            // logic added to these accessors runs for every object that is serialized or
            // deserialized.
            get {
                return this.invar_logementField;
            }
            set {
                this.invar_logementField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string numero_fiscal_local {
            get {
                return this.numero_fiscal_localField;
            }
            set {
                this.numero_fiscal_localField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string id_batiment_rnb {
            get {
                return this.id_batiment_rnbField;
            }
            set {
                this.id_batiment_rnbField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string rpls_log_id
        {
            get
            {
                return this.rpls_log_idField;
            }
            set
            {
                this.rpls_log_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string rpls_org_id
        {
            get
            {
                return this.rpls_org_idField;
            }
            set
            {
                this.rpls_org_idField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string idpar
        {
            get
            {
                return this.idparField;
            }
            set
            {
                this.idparField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable = true)]
        public string immatriculation_copropriete
        {
            get
            {
                return this.immatriculation_coproprieteField;
            }
            set
            {
                this.immatriculation_coproprieteField = value;
            }
        }
        /// <remarks/>
        public administratifGeolocalisationAdresses adresses {
            get {
                return this.adressesField;
            }
            set {
                this.adressesField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class administratifGeolocalisationAdresses
    {
        
        /// <summary>
        /// Left out of the output when null, unlike adresse_proprietaire_installation_commune
        /// below, which is written as a nil element.
        /// </summary>
        private t_adresse adresse_bienField;
        
        /// <summary>
        /// Also left out when null. Readers should null-check each address before using it, because
        /// a document may carry any subset of the three.
        /// </summary>
        private t_adresse adresse_proprietaireField;
        
        /// <summary>
        /// IsNullable=true, so a null address still produces an element with xsi:nil="true", and
        /// that nil element reads back as null.
        /// </summary>
        private t_adresse adresse_proprietaire_installation_communeField;
        
        /// <remarks/>
        public t_adresse adresse_bien {
            get {
                return this.adresse_bienField;
            }
            set {
                this.adresse_bienField = value;
            }
        }
        
        /// <remarks/>
        public t_adresse adresse_proprietaire {
            get {
                return this.adresse_proprietaireField;
            }
            set {
                this.adresse_proprietaireField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public t_adresse adresse_proprietaire_installation_commune {
            get {
                return this.adresse_proprietaire_installation_communeField;
            }
            set {
                this.adresse_proprietaire_installation_communeField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class administratifAuditeur
    {
        
        /// <summary>
        /// An int with no Specified companion, so it is always written, even when never set. A
        /// document lacking the element leaves it at 0, so 0 cannot be told apart from absent.
        /// </summary>
        private int usr_logiciel_idField;
        
        /// <summary>
        /// Left out when null. version_moteur_calcul below is instead written as nil when null.
        /// </summary>
        private string version_logicielField;
        
        private string version_moteur_calculField;
        
        private string nom_auditeurField;
        
        private string prenom_auditeurField;
        
        /// <summary>
        /// Like the other auditor strings without IsNullable, a null value simply drops the element
        /// from the output.
        /// </summary>
        private string mail_auditeurField;
        
        private string telephone_auditeurField;
        
        private string adresse_auditeurField;
        
        private string entreprise_auditeurField;
        
        /// <summary>
        /// Holds whichever single qualification object was assigned. Its runtime type, not a
        /// separate flag, decides which element name is written.
        /// </summary>
        private object itemField;

        public int usr_logiciel_id {
            get {
                return this.usr_logiciel_idField;
            }
            set {
                this.usr_logiciel_idField = value;
            }
        }
        
        /// <remarks/>
        public string version_logiciel {
            get {
                return this.version_logicielField;
            }
            set {
                this.version_logicielField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string version_moteur_calcul {
            get {
                return this.version_moteur_calculField;
            }
            set {
                this.version_moteur_calculField = value;
            }
        }
        
        /// <remarks/>
        public string nom_auditeur {
            get {
                return this.nom_auditeurField;
            }
            set {
                this.nom_auditeurField = value;
            }
        }
        
        /// <remarks/>
        public string prenom_auditeur {
            get {
                return this.prenom_auditeurField;
            }
            set {
                this.prenom_auditeurField = value;
            }
        }
        
        /// <remarks/>
        public string mail_auditeur {
            get {
                return this.mail_auditeurField;
            }
            set {
                this.mail_auditeurField = value;
            }
        }
        
        /// <remarks/>
        public string telephone_auditeur {
            get {
                return this.telephone_auditeurField;
            }
            set {
                this.telephone_auditeurField = value;
            }
        }
        
        /// <remarks/>
        public string adresse_auditeur {
            get {
                return this.adresse_auditeurField;
            }
            set {
                this.adresse_auditeurField = value;
            }
        }
        
        /// <remarks/>
        public string entreprise_auditeur {
            get {
                return this.entreprise_auditeurField;
            }
            set {
                this.entreprise_auditeurField = value;
            }
        }
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("bet_entreprise", typeof(administratifAuditeurBet_entreprise))]
        [System.Xml.Serialization.XmlElementAttribute("architecte", typeof(administratifAuditeurArchitecte))]
        [System.Xml.Serialization.XmlElementAttribute("diagnostiqueur", typeof(administratifAuditeurDiagnostiqueur))]
        public object Item {
            // On write, the serializer matches the stored object's runtime type against the three
            // XmlElement mappings. For example, an administratifAuditeurArchitecte instance
            // becomes an architecte element. Any other type makes serialization fail with
            // InvalidOperationException. On read, the element name decides which class is created,
            // so callers must test the type before casting.
            get {
                return this.itemField;
            }
            // Assigning replaces the previous object, so at most one of bet_entreprise, architecte
            // or diagnostiqueur can ever appear in the output. A null Item writes none of them.
            set {
                this.itemField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class administratifAuditeurArchitecte
    {
        
        /// <summary>
        /// Content of the architecte choice in administratifAuditeur.Item. Both strings are left
        /// out of the output when null.
        /// </summary>
        private string numero_matricule_nationalField;
        
        private string numero_siretField;
        
        /// <remarks/>
        public string numero_matricule_national {
            get {
                return this.numero_matricule_nationalField;
            }
            set {
                this.numero_matricule_nationalField = value;
            }
        }
        
        /// <remarks/>
        public string numero_siret {
            get {
                return this.numero_siretField;
            }
            set {
                this.numero_siretField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class administratifAuditeurBet_entreprise
    {
        
        /// <summary>
        /// Content of the bet_entreprise choice. It has three strings where the architecte choice
        /// has two, and each is left out when null.
        /// </summary>
        private string numero_qualificationField;
        
        private string numero_siretField;
        
        private string nom_organisme_qualificationField;
        
        /// <remarks/>
        public string numero_qualification {
            get {
                return this.numero_qualificationField;
            }
            set {
                this.numero_qualificationField = value;
            }
        }
        
        /// <remarks/>
        public string numero_siret {
            get {
                return this.numero_siretField;
            }
            set {
                this.numero_siretField = value;
            }
        }
        
        /// <remarks/>
        public string nom_organisme_qualification {
            get {
                return this.nom_organisme_qualificationField;
            }
            set {
                this.nom_organisme_qualificationField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class administratifAuditeurDiagnostiqueur {
        
        /// <summary>
        /// Content of the diagnostiqueur choice. Nothing ties the two strings together, so either
        /// may be set without the other.
        /// </summary>
        private string numero_certification_auditeurField;
        
        private string organisme_certificateurField;
        
        /// <remarks/>
        public string numero_certification_auditeur {
            get {
                return this.numero_certification_auditeurField;
            }
            set {
                this.numero_certification_auditeurField = value;
            }
        }
        
        /// <remarks/>
        public string organisme_certificateur {
            get {
                return this.organisme_certificateurField;
            }
            set {
                this.organisme_certificateurField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neuf
    {
        
        /// <summary>
        /// Nil when null, so the element stays present in the output even when this block is not
        /// filled.
        /// </summary>
        private dpeLogement_neufRepartition_chauffage repartition_chauffageField;
        
        private dpeLogement_neufRepartition_ecs repartition_ecsField;
        
        /// <summary>
        /// No IsNullable, so a null value is left out rather than written as nil. The same holds
        /// for meteo and enveloppe below.
        /// </summary>
        private dpeLogement_neufCaracteristique_generale caracteristique_generaleField;
        
        private dpeLogement_neufMeteo meteoField;
        
        private dpeLogement_neufEnveloppe enveloppeField;
        
        /// <summary>
        /// Written as a ventilation_collection wrapper holding one ventilation child per array
        /// entry. A null array omits the wrapper, while an empty array writes an empty wrapper. A
        /// missing wrapper reads back as null, so loops over this array should check for null
        /// first.
        /// </summary>
        private dpeLogement_neufVentilation[] ventilation_collectionField;
        
        /// <summary>
        /// The climatisation items carry no explicit IsNullable setting, unlike the other three
        /// collections here, so their handling of null entries follows the attribute default.
        /// </summary>
        private dpeLogement_neufClimatisation[] climatisation_collectionField;
        
        private dpeLogement_neufProduction_elec_enr production_elec_enrField;
        
        /// <summary>
        /// Items are declared with IsNullable=false, so no xsi:nil marker is written for a null
        /// entry. The wrapper follows the same null-versus-empty rule as ventilation_collection.
        /// </summary>
        private dpeLogement_neufInstallation_ecs[] installation_ecs_collectionField;
        
        /// <summary>
        /// Same wrapper and item rules as installation_ecs_collection, with installation_chauffage
        /// as the item element name.
        /// </summary>
        private dpeLogement_neufInstallation_chauffage[] installation_chauffage_collectionField;
        
        /// <summary>
        /// Left out when null, so code reading results must handle a document without sortie.
        /// </summary>
        private dpeLogement_neufSortie sortieField;
        
        /// <summary>
        /// rset and rsee are both nil when null, so each produces an element whether or not it is
        /// filled.
        /// </summary>
        private dpeLogement_neufRset rsetField;
        
        private dpeLogement_neufRsee rseeField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public dpeLogement_neufRepartition_chauffage repartition_chauffage {
            get {
                return this.repartition_chauffageField;
            }
            set {
                this.repartition_chauffageField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public dpeLogement_neufRepartition_ecs repartition_ecs {
            get {
                return this.repartition_ecsField;
            }
            set {
                this.repartition_ecsField = value;
            }
        }
        
        /// <remarks/>
        public dpeLogement_neufCaracteristique_generale caracteristique_generale {
            get {
                return this.caracteristique_generaleField;
            }
            set {
                this.caracteristique_generaleField = value;
            }
        }
        
        /// <remarks/>
        public dpeLogement_neufMeteo meteo {
            get {
                return this.meteoField;
            }
            set {
                this.meteoField = value;
            }
        }
        
        /// <remarks/>
        public dpeLogement_neufEnveloppe enveloppe {
            get {
                return this.enveloppeField;
            }
            set {
                this.enveloppeField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("ventilation", IsNullable=false)]
        public dpeLogement_neufVentilation[] ventilation_collection {
            get {
                return this.ventilation_collectionField;
            }
            set {
                this.ventilation_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("climatisation")]
        public dpeLogement_neufClimatisation[] climatisation_collection {
            get {
                return this.climatisation_collectionField;
            }
            set {
                this.climatisation_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public dpeLogement_neufProduction_elec_enr production_elec_enr {
            get {
                return this.production_elec_enrField;
            }
            set {
                this.production_elec_enrField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("installation_ecs", IsNullable=false)]
        public dpeLogement_neufInstallation_ecs[] installation_ecs_collection {
            get {
                return this.installation_ecs_collectionField;
            }
            set {
                this.installation_ecs_collectionField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlArrayItemAttribute("installation_chauffage", IsNullable=false)]
        public dpeLogement_neufInstallation_chauffage[] installation_chauffage_collection {
            get {
                return this.installation_chauffage_collectionField;
            }
            set {
                this.installation_chauffage_collectionField = value;
            }
        }
        
        /// <remarks/>
        public dpeLogement_neufSortie sortie {
            get {
                return this.sortieField;
            }
            set {
                this.sortieField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public dpeLogement_neufRset rset {
            get {
                return this.rsetField;
            }
            set {
                this.rsetField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public dpeLogement_neufRsee rsee {
            get {
                return this.rseeField;
            }
            set {
                this.rseeField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufRepartition_chauffage
    {
        
        /// <summary>
        /// All ten values are doubles without Specified flags, so each is always written and a
        /// missing element reads back as 0.0. For example, a new object with only
        /// cle_repartition_ch set to 0.5 still writes the other nine elements as 0.
        /// </summary>
        private double surface_baie_nordField;
        
        private double surface_baie_sudField;
        
        private double surface_baie_est_ouestField;
        
        private double surface_paroi_verticale_extField;
        
        private double surface_plancher_hautField;
        
        private double surface_plancher_basField;
        
        /// <summary>
        /// Stored as assigned. The class neither computes nor bounds it, and NaN or negative values
        /// pass through to the XML unchanged.
        /// </summary>
        private double coef_ifcField;
        
        /// <summary>
        /// Kept independently of deperdition_totale_batiment. Nothing here keeps the two
        /// consistent, so whoever fills the object must supply matching values.
        /// </summary>
        private double deperdition_totale_logementField;
        
        private double deperdition_totale_batimentField;
        
        /// <summary>
        /// Not derived from the surfaces or losses above. The class keeps whatever value is
        /// assigned, so any relation between these fields must be enforced by the code that fills
        /// them.
        /// </summary>
        private double cle_repartition_chField;
        
        /// <remarks/>
        public double surface_baie_nord {
            get {
                return this.surface_baie_nordField;
            }
            set {
                this.surface_baie_nordField = value;
            }
        }
        
        /// <remarks/>
        public double surface_baie_sud {
            get {
                return this.surface_baie_sudField;
            }
            set {
                this.surface_baie_sudField = value;
            }
        }
        
        /// <remarks/>
        public double surface_baie_est_ouest {
            get {
                return this.surface_baie_est_ouestField;
            }
            set {
                this.surface_baie_est_ouestField = value;
            }
        }
        
        /// <remarks/>
        public double surface_paroi_verticale_ext {
            get {
                return this.surface_paroi_verticale_extField;
            }
            set {
                this.surface_paroi_verticale_extField = value;
            }
        }
        
        /// <remarks/>
        public double surface_plancher_haut {
            get {
                return this.surface_plancher_hautField;
            }
            set {
                this.surface_plancher_hautField = value;
            }
        }
        
        /// <remarks/>
        public double surface_plancher_bas {
            get {
                return this.surface_plancher_basField;
            }
            set {
                this.surface_plancher_basField = value;
            }
        }
        
        /// <remarks/>
        public double coef_ifc {
            get {
                return this.coef_ifcField;
            }
            set {
                this.coef_ifcField = value;
            }
        }
        
        /// <remarks/>
        public double deperdition_totale_logement {
            get {
                return this.deperdition_totale_logementField;
            }
            set {
                this.deperdition_totale_logementField = value;
            }
        }
        
        /// <remarks/>
        public double deperdition_totale_batiment {
            get {
                return this.deperdition_totale_batimentField;
            }
            set {
                this.deperdition_totale_batimentField = value;
            }
        }
        
        /// <remarks/>
        public double cle_repartition_ch {
            get {
                return this.cle_repartition_chField;
            }
            set {
                this.cle_repartition_chField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufRepartition_ecs
    {
        
        /// <summary>
        /// Same always-written double rule as the repartition_chauffage block: an unset value
        /// serializes as 0.
        /// </summary>
        private double besoin_ecs_batimentField;
        
        private double besoin_ecs_logementField;
        
        /// <summary>
        /// Not computed from besoin_ecs_batiment or besoin_ecs_logement in this class. If the
        /// caller never sets it, it is written as 0 even when both needs are non-zero.
        /// </summary>
        private double cle_repartition_ecsField;
        
        /// <remarks/>
        public double besoin_ecs_batiment {
            get {
                return this.besoin_ecs_batimentField;
            }
            set {
                this.besoin_ecs_batimentField = value;
            }
        }
        
        /// <remarks/>
        public double besoin_ecs_logement {
            get {
                return this.besoin_ecs_logementField;
            }
            set {
                this.besoin_ecs_logementField = value;
            }
        }
        
        /// <remarks/>
        public double cle_repartition_ecs {
            // Plain field read with no range check. A value read from XML is exactly what the
            // document held, parsed as a double.
            get {
                return this.cle_repartition_ecsField;
            }
            set {
                this.cle_repartition_ecsField = value;
            }
        }
    }
}
#pragma warning restore 1591
