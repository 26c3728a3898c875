/*
 * Carries the input values of one serialized element: three optional nullable members with
 * companion Specified flags, two plain ints that are always written, and three strings written as
 * xsi:nil when null. XmlSerializer decides whether to write each optional member from its flag
 * alone. Code that fills this object must therefore set each flag along with its value, and code
 * that reads it should test the flag before the value.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufVentilationDonnee_entree {
        
        private double? surface_ventileField;
        
        private bool surface_ventileFieldSpecified;
        
        private string descriptionField;
        
        private string referenceField;
        
        private int? plusieurs_facade_exposeeField;
        
        private bool plusieurs_facade_exposeeFieldSpecified;
        
        private int enum_methode_saisie_q4pa_conv_idField;
        
        private int enum_type_ventilation_idField;
        
        private int? ventilation_post_2012Field;
        
        private bool ventilation_post_2012FieldSpecified;
        
        private string ref_produit_ventilationField;
        
        /// <summary>
        /// Written only when surface_ventileSpecified is true: surface_ventile = 42.5 with the flag
        /// left false produces no element, and the flag set to true with a null value produces a
        /// surface_ventile element marked xsi:nil.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public double? surface_ventile {
            get {
                return this.surface_ventileField;
            }
            set {
                this.surface_ventileField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps this flag out of the XML itself. XmlSerializer finds it by its name
        /// pattern when writing, and sets it to true when it reads a surface_ventile element.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool surface_ventileSpecified {
            get {
                return this.surface_ventileFieldSpecified;
            }
            set {
                this.surface_ventileFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string description {
            get {
                return this.descriptionField;
            }
            set {
                this.descriptionField = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public string reference {
            get {
                return this.referenceField;
            }
            set {
                this.referenceField = value;
            }
        }
        
        /// <summary>
        /// Same flag-driven rule as surface_ventile: plusieurs_facade_exposeeSpecified decides
        /// whether the element is written at all, and the int? value decides between a number and
        /// xsi:nil.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? plusieurs_facade_exposee {
            get {
                return this.plusieurs_facade_exposeeField;
            }
            set {
                this.plusieurs_facade_exposeeField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool plusieurs_facade_exposeeSpecified {
            get {
                return this.plusieurs_facade_exposeeFieldSpecified;
            }
            set {
                this.plusieurs_facade_exposeeFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Not nullable and with no Specified flag, so this and enum_type_ventilation_id always
        /// appear in the output. A document lacking them still deserializes, leaving 0.
        /// </summary>
        public int enum_methode_saisie_q4pa_conv_id {
            get {
                return this.enum_methode_saisie_q4pa_conv_idField;
            }
            set {
                this.enum_methode_saisie_q4pa_conv_idField = value;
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
        /// ventilation_post_2012 follows the same rule: the value is dropped on write unless
        /// ventilation_post_2012Specified is set to true.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? ventilation_post_2012 {
            get {
                return this.ventilation_post_2012Field;
            }
            set {
                this.ventilation_post_2012Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ventilation_post_2012Specified {
            get {
                return this.ventilation_post_2012FieldSpecified;
            }
            set {
                this.ventilation_post_2012FieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Like description and reference, a null here is written as an xsi:nil element rather than
        /// left out.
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
    }
}
