/*
 * Holds a generator's intermediate results as XmlSerializer-mapped properties that only store and
 * return private fields, with no arithmetic between them. Most values are nullable doubles, each
 * paired with an XmlIgnore'd Specified flag. That flag controls whether the element is written,
 * and the serializer sets it when reading the element. Only ratio_besoin_ecs, conso_ecs and
 * conso_ecs_depensier are plain doubles; they appear in every output, as 0 when unset.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementInstallation_ecsGenerateur_ecsDonnee_intermediaire {
        /// <summary>
        /// For example, pn = 24 with pnSpecified false writes nothing. With pnSpecified true and pn
        /// null it writes an xsi:nil element, and with both set it writes the number.
        /// </summary>
        private System.Nullable<double> pnField;
        
        private bool pnFieldSpecified;
        
        /// <summary>
        /// Each nullable value from here on has its own bool field. Setting the value back to null
        /// does not clear its flag, so a nil element can still be emitted.
        /// </summary>
        private System.Nullable<double> qp0Field;
        
        private bool qp0FieldSpecified;
        
        /// <summary>
        /// Same pairing. A reader that finds pveilleuseSpecified false knows the element was absent
        /// rather than nil.
        /// </summary>
        private System.Nullable<double> pveilleuseField;
        
        private bool pveilleuseFieldSpecified;
        
        private System.Nullable<double> rpnField;
        
        private bool rpnFieldSpecified;
        
        /// <summary>
        /// Stored as given; nothing here checks that it is positive or relates it to the rendement
        /// values.
        /// </summary>
        private System.Nullable<double> copField;
        
        private bool copFieldSpecified;
        
        /// <summary>
        /// Required double with no flag. The element is written in every output, and a value never
        /// assigned is written as 0.
        /// </summary>
        private double ratio_besoin_ecsField;
        
        /// <summary>
        /// rendement_generation and rendement_generation_stockage are independent nullable values.
        /// Setting one does not fill or clear the other, and each has its own flag.
        /// </summary>
        private System.Nullable<double> rendement_generationField;
        
        private bool rendement_generationFieldSpecified;
        
        private System.Nullable<double> rendement_generation_stockageField;
        
        private bool rendement_generation_stockageFieldSpecified;
        
        /// <summary>
        /// Shares its name with conso_ecs on the installation-level intermediate class but is a
        /// separate value. Nothing here sums or copies generator figures into it.
        /// </summary>
        private double conso_ecsField;
        
        private double conso_ecs_depensierField;
        
        /// <summary>
        /// Declared after the conso fields, so its element normally comes last in the output.
        /// Moving the property changes element order, which matters if the XML is validated against
        /// an ordered schema.
        /// </summary>
        private System.Nullable<double> rendement_stockageField;
        
        private bool rendement_stockageFieldSpecified;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pn {
            get {
                return this.pnField;
            }
            set {
                this.pnField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pnSpecified {
            get {
                return this.pnFieldSpecified;
            }
            set {
                // The serializer sets this to true whenever it finds a pn element on input,
                // whether nil or not.
                this.pnFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> qp0 {
            get {
                return this.qp0Field;
            }
            set {
                this.qp0Field = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qp0Specified {
            get {
                return this.qp0FieldSpecified;
            }
            set {
                this.qp0FieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pveilleuse {
            get {
                return this.pveilleuseField;
            }
            set {
                this.pveilleuseField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pveilleuseSpecified {
            get {
                return this.pveilleuseFieldSpecified;
            }
            set {
                this.pveilleuseFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rpn {
            get {
                return this.rpnField;
            }
            set {
                this.rpnField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rpnSpecified {
            get {
                return this.rpnFieldSpecified;
            }
            set {
                this.rpnFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> cop {
            get {
                return this.copField;
            }
            set {
                this.copField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool copSpecified {
            get {
                return this.copFieldSpecified;
            }
            set {
                this.copFieldSpecified = value;
            }
        }

        /// <remarks/>
        public double ratio_besoin_ecs {
            get {
                return this.ratio_besoin_ecsField;
            }
            set {
                this.ratio_besoin_ecsField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rendement_generation {
            get {
                return this.rendement_generationField;
            }
            set {
                this.rendement_generationField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rendement_generationSpecified {
            get {
                return this.rendement_generationFieldSpecified;
            }
            set {
                this.rendement_generationFieldSpecified = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rendement_generation_stockage {
            get {
                return this.rendement_generation_stockageField;
            }
            set {
                this.rendement_generation_stockageField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rendement_generation_stockageSpecified {
            get {
                return this.rendement_generation_stockageFieldSpecified;
            }
            set {
                this.rendement_generation_stockageFieldSpecified = value;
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

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rendement_stockage {
            get {
                return this.rendement_stockageField;
            }
            set {
                this.rendement_stockageField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rendement_stockageSpecified {
            get {
                return this.rendement_stockageFieldSpecified;
            }
            set {
                // Callers that assign rendement_stockage must also set this to true, or the value
                // is not written.
                this.rendement_stockageFieldSpecified = value;
            }
        }
    }
}
