/*
 * Carries the fields of one donnee_entree element for XmlSerializer, with one child element per
 * public property. Only tv_pont_thermique_id and k_saisi can be left out, each gated by an
 * XmlIgnore'd Specified flag that must be set together with the value. Plain double and int
 * properties are always written and read back as 0 when absent. The nillable strings are written
 * as xsi:nil when null.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    using System;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePont_thermiqueDonnee_entree {
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_1Field;
        
        private string reference_2Field;
        
        private System.Nullable<int> tv_pont_thermique_idField;
        
        private bool tv_pont_thermique_idFieldSpecified;
        
        private double pourcentage_valeur_pont_thermiqueField;
        
        private double lField;
        
        private int enum_methode_saisie_pont_thermique_idField;
        
        private int enum_type_liaison_idField;
        
        private System.Nullable<double> k_saisiField;
        
        private bool k_saisiFieldSpecified;
        
        private int enum_etat_composant_idField;
        
        /// <summary>
        /// Because of IsNullable, a null description, reference_1 or reference_2 still yields an
        /// element, marked xsi:nil.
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
        /// reference lacks IsNullable, so when it is null the serializer leaves the element out
        /// entirely.
        /// </summary>
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_1 {
            get {
                return this.reference_1Field;
            }
            set {
                this.reference_1Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference_2 {
            get {
                return this.reference_2Field;
            }
            set {
                this.reference_2Field = value;
            }
        }
        
        /// <summary>
        /// With tv_pont_thermique_idSpecified false, the element is omitted whatever the value;
        /// with it true and the value null, an xsi:nil element is written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_pont_thermique_id {
            get {
                return this.tv_pont_thermique_idField;
            }
            set {
                this.tv_pont_thermique_idField = value;
            }
        }
        
        /// <summary>
        /// The serializer sets this true when the element is read. Code that assigns
        /// tv_pont_thermique_id, for example 12, must also set it true, or the 12 is lost on
        /// output.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_pont_thermique_idSpecified {
            get {
                return this.tv_pont_thermique_idFieldSpecified;
            }
            set {
                this.tv_pont_thermique_idFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// pourcentage_valeur_pont_thermique and l are non-nullable doubles, always emitted and 0
        /// when never assigned.
        /// </summary>
        public double pourcentage_valeur_pont_thermique {
            get {
                return this.pourcentage_valeur_pont_thermiqueField;
            }
            set {
                this.pourcentage_valeur_pont_thermiqueField = value;
            }
        }
        
        public double l {
            get {
                return this.lField;
            }
            set {
                this.lField = value;
            }
        }
        
        /// <summary>
        /// These enum ids are plain ints with no Specified flag, so 0 and an absent element are
        /// indistinguishable after reading.
        /// </summary>
        public int enum_methode_saisie_pont_thermique_id {
            get {
                return this.enum_methode_saisie_pont_thermique_idField;
            }
            set {
                this.enum_methode_saisie_pont_thermique_idField = value;
            }
        }
        
        public int enum_type_liaison_id {
            get {
                return this.enum_type_liaison_idField;
            }
            set {
                this.enum_type_liaison_idField = value;
            }
        }
        
        /// <summary>
        /// k_saisi pairs with k_saisiSpecified in the same way as tv_pont_thermique_id.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> k_saisi {
            get {
                return this.k_saisiField;
            }
            set {
                this.k_saisiField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool k_saisiSpecified {
            get {
                return this.k_saisiFieldSpecified;
            }
            set {
                this.k_saisiFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Always written, as 0 if unset.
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
