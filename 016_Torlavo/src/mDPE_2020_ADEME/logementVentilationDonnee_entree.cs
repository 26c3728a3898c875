/*
 * Carries the fields of one donnee_entree element for XmlSerializer, with a child element per
 * public property. Three nullable values, tv_q4pa_conv_id, q4pa_conv_saisi and
 * cle_repartition_ventilation, are each written only when their XmlIgnore'd Specified flag is
 * true, so callers must set the flag together with the value. Every other int and double is always
 * written and becomes 0 when absent on read.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    using System;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementVentilationDonnee_entree {
        private double surface_ventileField;
        
        private string descriptionField;
        
        private string referenceField;
        
        private int plusieurs_facade_exposeeField;
        
        private System.Nullable<int> tv_q4pa_conv_idField;
        
        private bool tv_q4pa_conv_idFieldSpecified;
        
        private System.Nullable<double> q4pa_conv_saisiField;
        
        private bool q4pa_conv_saisiFieldSpecified;
        
        private int enum_methode_saisie_q4pa_conv_idField;
        
        private int tv_debits_ventilation_idField;
        
        private int enum_type_ventilation_idField;
        
        private int ventilation_post_2012Field;
        
        private string ref_produit_ventilationField;
        
        private System.Nullable<double> cle_repartition_ventilationField;
        
        private bool cle_repartition_ventilationFieldSpecified;
        
        private int enum_etat_composant_idField;
        
        private int enum_etat_ventilation_idField;
        
        /// <summary>
        /// surface_ventile is a non-nullable double, so it is always emitted, as 0 if never set.
        /// </summary>
        public double surface_ventile {
            get {
                return this.surface_ventileField;
            }
            set {
                this.surface_ventileField = value;
            }
        }
        
        /// <summary>
        /// IsNullable makes a null description come out as an xsi:nil element instead of vanishing.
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
        /// reference has no IsNullable, so when it is null the element is simply not written.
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
        /// plusieurs_facade_exposee is an int, not a bool, so the serializer writes and reads it as
        /// a number, and any value round-trips unchecked.
        /// </summary>
        public int plusieurs_facade_exposee {
            get {
                return this.plusieurs_facade_exposeeField;
            }
            set {
                this.plusieurs_facade_exposeeField = value;
            }
        }
        
        /// <summary>
        /// The serializer emits tv_q4pa_conv_id and q4pa_conv_saisi only when their Specified flags
        /// are true, and as nil when a flag is true but the value is null.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> tv_q4pa_conv_id {
            get {
                return this.tv_q4pa_conv_idField;
            }
            set {
                this.tv_q4pa_conv_idField = value;
            }
        }
        
        /// <summary>
        /// Reading sets this true when the element is present. Writing tv_q4pa_conv_id = 7 with
        /// this still false drops the element, and a reload yields null.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool tv_q4pa_conv_idSpecified {
            get {
                return this.tv_q4pa_conv_idFieldSpecified;
            }
            set {
                this.tv_q4pa_conv_idFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> q4pa_conv_saisi {
            get {
                return this.q4pa_conv_saisiField;
            }
            set {
                this.q4pa_conv_saisiField = value;
            }
        }
        
        /// <summary>
        /// Same rule for q4pa_conv_saisi.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool q4pa_conv_saisiSpecified {
            get {
                return this.q4pa_conv_saisiFieldSpecified;
            }
            set {
                this.q4pa_conv_saisiFieldSpecified = value;
            }
        }
        
        public int enum_methode_saisie_q4pa_conv_id {
            get {
                return this.enum_methode_saisie_q4pa_conv_idField;
            }
            set {
                this.enum_methode_saisie_q4pa_conv_idField = value;
            }
        }
        
        /// <summary>
        /// Unlike tv_q4pa_conv_id, tv_debits_ventilation_id is a plain int, so it cannot be omitted
        /// and defaults to 0.
        /// </summary>
        public int tv_debits_ventilation_id {
            get {
                return this.tv_debits_ventilation_idField;
            }
            set {
                this.tv_debits_ventilation_idField = value;
            }
        }
        
        public int enum_type_ventilation_id {
            get {
                return this.enum_type_ventilation_idField;
            }
            set {
                this.enum_type_ventilation_idField = value;
            }
        }
        
        /// <summary>
        /// ventilation_post_2012 is also an int, written whatever its value.
        /// </summary>
        public int ventilation_post_2012 {
            get {
                return this.ventilation_post_2012Field;
            }
            set {
                this.ventilation_post_2012Field = value;
            }
        }
        
        /// <summary>
        /// ref_produit_ventilation is nillable but has no Specified flag, so a null is always
        /// written as xsi:nil, never omitted.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string ref_produit_ventilation {
            get {
                return this.ref_produit_ventilationField;
            }
            set {
                this.ref_produit_ventilationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cle_repartition_ventilation {
            get {
                return this.cle_repartition_ventilationField;
            }
            set {
                this.cle_repartition_ventilationField = value;
            }
        }
        
        /// <summary>
        /// Controls whether cle_repartition_ventilation is written; if it is left false, a value
        /// such as 0.25 is silently not serialized.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool cle_repartition_ventilationSpecified {
            get {
                return this.cle_repartition_ventilationFieldSpecified;
            }
            set {
                this.cle_repartition_ventilationFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// The last two enum ids are plain ints, always emitted and 0 when missing from the input.
        /// </summary>
        public int enum_etat_composant_id {
            get {
                return this.enum_etat_composant_idField;
            }
            set {
                this.enum_etat_composant_idField = value;
            }
        }
        
        public int enum_etat_ventilation_id {
            get {
                return this.enum_etat_ventilation_idField;
            }
            set {
                this.enum_etat_ventilation_idField = value;
            }
        }
    }
}
