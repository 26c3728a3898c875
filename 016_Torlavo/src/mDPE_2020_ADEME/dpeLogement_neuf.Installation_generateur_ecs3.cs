/*
 * Holds seven optional doubles of a generator's intermediate data, each with an XmlIgnore'd
 * Specified flag. XmlSerializer checks the flag to decide whether to write the element, and sets
 * it when it reads one. Nothing here derives one value from another; the class only carries
 * numbers between whatever computes them and the XML document. An unset flag therefore silently
 * drops an assigned result from the output.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufInstallation_ecsGenerateur_ecsDonnee_intermediaire {
        
        /// <summary>
        /// This starts as null with pnSpecified false, so a fresh instance serializes with no pn
        /// element.
        /// </summary>
        private System.Nullable<double> pnField;
        
        private bool pnFieldSpecified;
        
        /// <summary>
        /// A null value with qp0Specified true is written as xsi:nil, not as 0.
        /// </summary>
        private System.Nullable<double> qp0Field;
        
        private bool qp0FieldSpecified;
        
        private System.Nullable<double> pveilleuseField;
        
        private bool pveilleuseFieldSpecified;
        
        private System.Nullable<double> rpnField;
        
        private bool rpnFieldSpecified;
        
        /// <summary>
        /// No range is enforced here, so values such as 0 or negatives are stored and written
        /// unchanged.
        /// </summary>
        private System.Nullable<double> copField;
        
        private bool copFieldSpecified;
        
        /// <summary>
        /// The value is stored as given. Nothing here bounds it or ties it to the other members.
        /// </summary>
        private System.Nullable<double> ratio_besoin_ecsField;
        
        private bool ratio_besoin_ecsFieldSpecified;
        
        /// <summary>
        /// This shares its name with conso_ecs in the installation-level intermediate class but is
        /// a separate field. Neither is computed from the other in this code.
        /// </summary>
        private System.Nullable<double> conso_ecsField;
        
        private bool conso_ecsFieldSpecified;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pn {
            get { return this.pnField; }
            set { this.pnField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pnSpecified {
            get { return this.pnFieldSpecified; }
            set { this.pnFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> qp0 {
            get { return this.qp0Field; }
            set { this.qp0Field = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qp0Specified {
            get { return this.qp0FieldSpecified; }
            set { this.qp0FieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pveilleuse {
            get { return this.pveilleuseField; }
            set { this.pveilleuseField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pveilleuseSpecified {
            get { return this.pveilleuseFieldSpecified; }
            set { this.pveilleuseFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rpn {
            get { return this.rpnField; }
            set { this.rpnField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rpnSpecified {
            get { return this.rpnFieldSpecified; }
            set { this.rpnFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cop {
            get { return this.copField; }
            set { this.copField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool copSpecified {
            // When this flag is false, cop is skipped on output even if a value is present.
            get { return this.copFieldSpecified; }
            set { this.copFieldSpecified = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> ratio_besoin_ecs {
            get { return this.ratio_besoin_ecsField; }
            set { this.ratio_besoin_ecsField = value; }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool ratio_besoin_ecsSpecified {
            get { return this.ratio_besoin_ecsFieldSpecified; }
            set { this.ratio_besoin_ecsFieldSpecified = value; }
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
            // Leaving this false drops conso_ecs from the output even after a value is assigned.
            get { return this.conso_ecsFieldSpecified; }
            set { this.conso_ecsFieldSpecified = value; }
        }
    }
}
