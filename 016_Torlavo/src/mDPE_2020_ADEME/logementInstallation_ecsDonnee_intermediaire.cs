/*
 * Holds intermediate doubles that XmlSerializer reads from and writes to XML. Each property only
 * stores and returns its private field, with no checks or calculation. Plain doubles are always
 * written, as 0 if never set. Each of the two nullable values is paired with an XmlIgnore'd
 * Specified flag. That flag decides whether the element is written, and the serializer sets it to
 * true when it reads the element.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementInstallation_ecsDonnee_intermediaire {
        /// <summary>
        /// Not nullable and without a Specified flag, so the element appears in every output.
        /// Nothing here bounds the value, so 0 or a negative number passes through unchanged.
        /// </summary>
        private double rendement_distributionField;
        
        private double besoin_ecsField;
        
        private double besoin_ecs_depensierField;
        
        /// <summary>
        /// Setting fecs alone does not emit it. With fecsSpecified false the element is left out;
        /// with it true and fecs null, the element is written as xsi:nil.
        /// </summary>
        private System.Nullable<double> fecsField;
        
        private bool fecsFieldSpecified;
        
        /// <summary>
        /// Same value and flag pairing as fecs. After reading XML, a missing element leaves the
        /// flag false and the value null, while an element marked nil sets the flag true and keeps
        /// the value null.
        /// </summary>
        private System.Nullable<double> production_ecs_solaireField;
        
        private bool production_ecs_solaireFieldSpecified;
        
        private double conso_ecsField;
        
        /// <summary>
        /// Stored apart from conso_ecs and the besoin values. No setter here keeps them consistent,
        /// so callers must assign each one.
        /// </summary>
        private double conso_ecs_depensierField;
        
        /// <remarks/>
        public double rendement_distribution {
            get {
                return this.rendement_distributionField;
            }
            set {
                this.rendement_distributionField = value;
            }
        }
        
        /// <remarks/>
        public double besoin_ecs {
            get {
                return this.besoin_ecsField;
            }
            set {
                this.besoin_ecsField = value;
            }
        }
        
        /// <remarks/>
        public double besoin_ecs_depensier {
            get {
                return this.besoin_ecs_depensierField;
            }
            set {
                this.besoin_ecs_depensierField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> fecs {
            get {
                return this.fecsField;
            }
            set {
                this.fecsField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool fecsSpecified {
            get {
                return this.fecsFieldSpecified;
            }
            set {
                this.fecsFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> production_ecs_solaire {
            get {
                return this.production_ecs_solaireField;
            }
            set {
                this.production_ecs_solaireField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool production_ecs_solaireSpecified {
            get {
                return this.production_ecs_solaireFieldSpecified;
            }
            set {
                this.production_ecs_solaireFieldSpecified = value;
            }
        }
        
        /// <remarks/>
        public double conso_ecs {
            get {
                return this.conso_ecsField;
            }
            set {
                this.conso_ecsField = value;
            }
        }
        
        /// <remarks/>
        public double conso_ecs_depensier {
            get {
                return this.conso_ecs_depensierField;
            }
            set {
                this.conso_ecs_depensierField = value;
            }
        }
    }
}
