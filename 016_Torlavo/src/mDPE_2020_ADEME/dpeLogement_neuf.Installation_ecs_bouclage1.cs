/*
 * Carries three optional doubles of intermediate data for an installation. Each is paired with an
 * XmlIgnore'd Specified flag that decides whether XmlSerializer writes the element. The class only
 * stores the values, so whatever fills them must set each value together with its flag for it to
 * appear in the XML.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufInstallation_ecsDonnee_intermediaire {
        
        /// <summary>
        /// A null value with besoin_ecsSpecified true serializes as xsi:nil. Any value with the
        /// flag false is not written at all.
        /// </summary>
        private System.Nullable<double> besoin_ecsField;
        
        private bool besoin_ecsFieldSpecified;
        
        private System.Nullable<double> production_ecs_solaireField;
        
        private bool production_ecs_solaireFieldSpecified;
        
        /// <summary>
        /// The value is stored as given, with no rounding, unit conversion or sign check, so a
        /// negative number reaches the XML unchanged.
        /// </summary>
        private System.Nullable<double> conso_ecsField;
        
        private bool conso_ecsFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> besoin_ecs {
            get { return this.besoin_ecsField; }
            set { this.besoin_ecsField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool besoin_ecsSpecified {
            // This becomes true when the serializer reads a besoin_ecs element. A document without
            // that element leaves it false.
            get { return this.besoin_ecsFieldSpecified; }
            set { this.besoin_ecsFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> production_ecs_solaire {
            get { return this.production_ecs_solaireField; }
            set { this.production_ecs_solaireField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool production_ecs_solaireSpecified {
            get { return this.production_ecs_solaireFieldSpecified; }
            set { this.production_ecs_solaireFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> conso_ecs {
            get { return this.conso_ecsField; }
            set { this.conso_ecsField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool conso_ecsSpecified {
            get { return this.conso_ecsFieldSpecified; }
            set { this.conso_ecsFieldSpecified = value; }
        }
    }
}
