/*
 * Carries the input values of one serialized element: four strings, two plain numbers and one
 * optional integer. Strings are written with xsi:nil when null.
 * enum_methode_saisie_pont_thermique_id and l are written even when never assigned, as 0.
 * enum_type_liaison_id appears only when its companion flag enum_type_liaison_idSpecified is true,
 * so code that fills this object must set that flag along with the value.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppePont_thermiqueDonnee_entree {
        
        private string descriptionField;
        
        private string referenceField;
        
        private string reference_1Field;
        
        private string reference_2Field;
        
        private int enum_methode_saisie_pont_thermique_idField;
        
        private double lField;
        
        private int? enum_type_liaison_idField;
        
        private bool enum_type_liaison_idFieldSpecified;
        
        /// <summary>
        /// IsNullable=true makes a null description come out as an empty element marked
        /// xsi:nil="true" instead of being dropped, and the same holds for the three reference
        /// strings below.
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
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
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
        /// A plain int with no Specified flag, so it is always written, and a missing element
        /// leaves 0 on read; l behaves the same way as a double.
        /// </summary>
        public int enum_methode_saisie_pont_thermique_id {
            get {
                return this.enum_methode_saisie_pont_thermique_idField;
            }
            set {
                this.enum_methode_saisie_pont_thermique_idField = value;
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
        /// Output of this element is governed by enum_type_liaison_idSpecified, not by the value:
        /// assigning 3 alone writes nothing, and setting the flag to true while the value is null
        /// writes the element as xsi:nil.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public int? enum_type_liaison_id {
            get {
                return this.enum_type_liaison_idField;
            }
            set {
                this.enum_type_liaison_idField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool enum_type_liaison_idSpecified {
            get {
                return this.enum_type_liaison_idFieldSpecified;
            }
            set {
                this.enum_type_liaison_idFieldSpecified = value;
            }
        }
    }
}
