/*
 * Holds one XML element's worth of integer values for XmlSerializer to read and write, with plain
 * field-backed properties and no logic. Three values are nullable, and each is paired with a
 * Specified flag. With these, a caller can tell an absent element from one marked nil and from one
 * holding a number. The other three values are plain ints, always written and read as 0 when their
 * element is missing. Set a nullable value and its flag together before serializing, because the
 * flag alone decides whether that element appears.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufSortieConfort_ete {
        
        private System.Nullable<int> isolation_toitureField;
        
        /// <summary>
        /// XmlSerializer links this flag to isolation_toiture through the Specified name suffix.
        /// When false the element is left out; when true it is written, and reading sets it to true
        /// whenever the element is present.
        /// </summary>
        private bool isolation_toitureFieldSpecified;
        
        private int protection_solaire_exterieureField;
        
        private System.Nullable<int> aspect_traversantField;
        
        private bool aspect_traversantFieldSpecified;
        
        private System.Nullable<int> brasseur_airField;
        
        private bool brasseur_airFieldSpecified;
        
        private int inertie_lourdeField;
        
        private int enum_indicateur_confort_ete_idField;
        
        /// <summary>
        /// IsNullable=true means a null value whose flag is true comes out as an empty element
        /// carrying xsi:nil="true" instead of being dropped.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> isolation_toiture {
            get {
                return this.isolation_toitureField;
            }
            set {
                this.isolation_toitureField = value;
            }
        }
        
        /// <summary>
        /// XmlIgnore keeps the flag itself out of the XML; it only steers whether isolation_toiture
        /// is emitted.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool isolation_toitureSpecified {
            get {
                return this.isolation_toitureFieldSpecified;
            }
            set {
                this.isolation_toitureFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// This value has no Specified partner and is not nullable, so its element is always
        /// written, as 0 if never assigned.
        /// </summary>
        public int protection_solaire_exterieure {
            get {
                return this.protection_solaire_exterieureField;
            }
            set {
                this.protection_solaire_exterieureField = value;
            }
        }
        
        /// <summary>
        /// This follows the same nullable-plus-flag scheme as isolation_toiture. A null value with
        /// aspect_traversantSpecified true gives xsi:nil; with the flag false, nothing is written.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> aspect_traversant {
            get {
                return this.aspect_traversantField;
            }
            set {
                this.aspect_traversantField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool aspect_traversantSpecified {
            get {
                return this.aspect_traversantFieldSpecified;
            }
            set {
                this.aspect_traversantFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// This uses the same pairing as above: set brasseur_airSpecified to true, or a non-null
        /// value is silently left out of the output.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<int> brasseur_air {
            get {
                return this.brasseur_airField;
            }
            set {
                this.brasseur_airField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool brasseur_airSpecified {
            get {
                return this.brasseur_airFieldSpecified;
            }
            set {
                this.brasseur_airFieldSpecified = value;
            }
        }
        
        public int inertie_lourde {
            get {
                return this.inertie_lourdeField;
            }
            set {
                this.inertie_lourdeField = value;
            }
        }
        
        /// <summary>
        /// This is a plain int with no range check here, so any number, including the default 0, is
        /// accepted and serialized unchanged.
        /// </summary>
        public int enum_indicateur_confort_ete_id {
            get {
                return this.enum_indicateur_confort_ete_idField;
            }
            set {
                this.enum_indicateur_confort_ete_idField = value;
            }
        }
    }
}
