/*
 * Holds a second set of numeric values for the same glazed opening as plain properties that
 * XmlSerializer maps to child elements in declaration order. Two values are required doubles and
 * are always written. The other three are nullable doubles, each paired with an XmlIgnore flag
 * that decides whether its element is written. Nothing here computes or checks the values.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufEnveloppeBaie_vitreeDonnee_intermediaire {
        
        /// <summary>
        /// Required double with no flag, always serialized and 0 when never assigned.
        /// </summary>
        private double bField;
        
        /// <summary>
        /// Nullable double paired with ugFieldSpecified; the element appears only when that flag is
        /// true.
        /// </summary>
        private System.Nullable<double> ugField;
        
        /// <summary>
        /// Set by the serializer when ug is read in; callers writing ug must set it themselves.
        /// </summary>
        private bool ugFieldSpecified;
        
        private System.Nullable<double> uwField;
        
        private bool uwFieldSpecified;
        
        private System.Nullable<double> ujnField;
        
        private bool ujnFieldSpecified;
        
        /// <summary>
        /// Required double, always written whether or not it was assigned.
        /// </summary>
        private double u_menuiserieField;
        
        /// <summary>
        /// Optional like ug and uw; with the flag true and the value null, it is written as
        /// xsi:nil.
        /// </summary>
        private System.Nullable<double> swField;
        
        private bool swFieldSpecified;
        
        /// <remarks/>
        public double b {
            get {
                return this.bField;
            }
            set {
                this.bField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ug {
            get {
                return this.ugField;
            }
            set {
                this.ugField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ugSpecified {
            get {
                return this.ugFieldSpecified;
            }
            set {
                this.ugFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> uw {
            get {
                return this.uwField;
            }
            set {
                // Setting uw does not set uwSpecified; without the flag the number is not
                // serialized.
                this.uwField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool uwSpecified {
            get {
                return this.uwFieldSpecified;
            }
            set {
                this.uwFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ujn {
            get {
                return this.ujnField;
            }
            set {
                // Stores the value only; whether it is emitted depends on ujnSpecified.
                this.ujnField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ujnSpecified {
            get {
                return this.ujnFieldSpecified;
            }
            set {
                this.ujnFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public double u_menuiserie {
            get {
                return this.u_menuiserieField;
            }
            set {
                this.u_menuiserieField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> sw {
            get {
                return this.swField;
            }
            set {
                this.swField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool swSpecified {
            get {
                return this.swFieldSpecified;
            }
            set {
                // Set true by the serializer when an sw element is present on input.
                this.swFieldSpecified = value;
            }
        }
    }
}
