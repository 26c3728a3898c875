/*
 * Carries the fields of one donnee_entree element for XmlSerializer, with each public property
 * mapped to a child element of the same name. Non-nullable int and double values are always
 * written, and they read back as 0 when absent. Four nullable values are each paired with an
 * XmlIgnore'd bool ending in Specified, and the serializer uses that flag to decide whether the
 * element appears at all. Code that fills a nullable value must also set its Specified flag, or
 * the value is dropped on output.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    using System;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementClimatisationDonnee_entree {
        private string descriptionField;
        
        private string referenceField;
        
        private double surface_climField;
        
        private System.Nullable<int> tv_seer_idField;
        
        private bool tv_seer_idFieldSpecified;
        
        private System.Nullable<double> nombre_logement_echantillonField;
        
        private bool nombre_logement_echantillonFieldSpecified;
        
        private int enum_methode_calcul_conso_idField;
        
        private int enum_periode_installation_fr_idField;
        
        private System.Nullable<double> cle_repartition_climField;
        
        private bool cle_repartition_climFieldSpecified;
        
        private int enum_type_generateur_fr_idField;
        
        private System.Nullable<int> enum_type_energie_idField;
        
        private bool enum_type_energie_idFieldSpecified;
        
        private int enum_methode_saisie_carac_sys_idField;
        
        private string ref_produit_frField;
        
        private int enum_etat_composant_idField;
        
        /// <summary>
        /// IsNullable makes a null description come out as an empty element marked xsi:nil instead
        /// of being left out.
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
        
        /// <summary>
        /// reference has no IsNullable, so a null value makes the serializer skip the element
        /// rather than write xsi:nil.
        /// </summary>
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        /// <summary>
        /// surface_clim is a plain double, so it is always emitted, as 0 if never set.
        /// </summary>
        public double surface_clim {
            get {
                return this.surface_climField;
            }
            set {
                this.surface_climField = value;
            }
        }
        
        /// <summary>
        /// With IsNullable, a null tv_seer_id whose flag is true is written as a nil element; the
        /// flag, not the null, decides whether the element exists.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_seer_id {
            get {
                return this.tv_seer_idField;
            }
            set {
                this.tv_seer_idField = value;
            }
        }
        
        /// <summary>
        /// XmlSerializer finds this flag by its name when writing: tv_seer_id = 3 with the flag
        /// false is omitted and reads back as null. On reading, the serializer sets it true when
        /// the element is present, and XmlIgnore keeps the flag from becoming an element itself.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_seer_idSpecified {
            get {
                return this.tv_seer_idFieldSpecified;
            }
            set {
                this.tv_seer_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Same value-and-flag pairing as tv_seer_id, here for a double.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> nombre_logement_echantillon {
            get {
                return this.nombre_logement_echantillonField;
            }
            set {
                this.nombre_logement_echantillonField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool nombre_logement_echantillonSpecified {
            get {
                return this.nombre_logement_echantillonFieldSpecified;
            }
            set {
                this.nombre_logement_echantillonFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// The enum_*_id ints have no flag, so an absent element deserializes to 0 and cannot be
        /// told apart from an explicit 0.
        /// </summary>
        public int enum_methode_calcul_conso_id {
            get {
                return this.enum_methode_calcul_conso_idField;
            }
            set {
                this.enum_methode_calcul_conso_idField = value;
            }
        }
        
        public int enum_periode_installation_fr_id {
            get {
                return this.enum_periode_installation_fr_idField;
            }
            set {
                this.enum_periode_installation_fr_idField = value;
            }
        }
        
        /// <summary>
        /// Setting cle_repartition_clim to 0.5 without also setting cle_repartition_climSpecified
        /// produces no element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cle_repartition_clim {
            get {
                return this.cle_repartition_climField;
            }
            set {
                this.cle_repartition_climField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cle_repartition_climSpecified {
            get {
                return this.cle_repartition_climFieldSpecified;
            }
            set {
                this.cle_repartition_climFieldSpecified = value;
            }
        }
        
        public int enum_type_generateur_fr_id {
            get {
                return this.enum_type_generateur_fr_idField;
            }
            set {
                this.enum_type_generateur_fr_idField = value;
            }
        }
        
        /// <summary>
        /// enum_type_energie_id is the only enum id in this class that is nullable and can be
        /// omitted, via enum_type_energie_idSpecified.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> enum_type_energie_id {
            get {
                return this.enum_type_energie_idField;
            }
            set {
                this.enum_type_energie_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_energie_idSpecified {
            get {
                return this.enum_type_energie_idFieldSpecified;
            }
            set {
                this.enum_type_energie_idFieldSpecified = value;
            }
        }
        
        public int enum_methode_saisie_carac_sys_id {
            get {
                return this.enum_methode_saisie_carac_sys_idField;
            }
            set {
                this.enum_methode_saisie_carac_sys_idField = value;
            }
        }
        
        /// <summary>
        /// ref_produit_fr has IsNullable but no Specified flag, so a null value is always written
        /// as a nil element rather than omitted.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ref_produit_fr {
            get {
                return this.ref_produit_frField;
            }
            set {
                this.ref_produit_frField = value;
            }
        }
        
        /// <summary>
        /// Like the other non-nullable ints, enum_etat_composant_id is written even when unset, as
        /// 0.
        /// </summary>
        public int enum_etat_composant_id {
            get {
                return this.enum_etat_composant_idField;
            }
            set {
                this.enum_etat_composant_idField = value;
            }
        }
    }
}
