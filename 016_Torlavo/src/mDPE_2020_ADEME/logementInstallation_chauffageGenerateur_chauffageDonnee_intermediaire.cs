/*
 * Holds values for one heating generator's donnee_intermediaire block: nine optional doubles, each
 * paired with a bool Specified flag, and two required doubles, conso_ch and conso_ch_depensier.
 * Every property gets and sets its backing field directly with no computation or checks, so
 * whatever fills the object decides the numbers. On write, an optional value is emitted only when
 * its flag is true. If the flag is true but the value is null, it is written as an xsi:nil
 * element.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementInstallation_chauffageGenerateur_chauffageDonnee_intermediaire {
        
        /// <summary>
        /// All nine Nullable&lt;double&gt; fields start null with their flags false, so a fresh
        /// object writes only conso_ch and conso_ch_depensier.
        /// </summary>
        private System.Nullable<double> scopField;
        
        private bool scopFieldSpecified;
        
        private System.Nullable<double> pnField;
        
        private bool pnFieldSpecified;
        
        private System.Nullable<double> qp0Field;
        
        private bool qp0FieldSpecified;
        
        private System.Nullable<double> pveilleuseField;
        
        private bool pveilleuseFieldSpecified;
        
        private System.Nullable<double> temp_fonc_30Field;
        
        private bool temp_fonc_30FieldSpecified;
        
        private System.Nullable<double> temp_fonc_100Field;
        
        private bool temp_fonc_100FieldSpecified;
        
        private System.Nullable<double> rpnField;
        
        private bool rpnFieldSpecified;
        
        private System.Nullable<double> rpintField;
        
        private bool rpintFieldSpecified;
        
        private System.Nullable<double> rendement_generationField;
        
        private bool rendement_generationFieldSpecified;
        
        /// <summary>
        /// These plain doubles have no flag. They are always written, as 0 when never set, and a
        /// missing element on read leaves 0.
        /// </summary>
        private double conso_chField;
        
        private double conso_ch_depensierField;
        
        /// <summary>
        /// Doubles are written in culture-invariant form with a '.' separator. A value of 3.5
        /// becomes &lt;scop&gt;3.5&lt;/scop&gt; under any thread culture, and input text such as
        /// 3,5 fails to parse.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> scop {
            get {
                return this.scopField;
            }
            set {
                this.scopField = value;
            }
        }
        
        /// <summary>
        /// The serializer sets this to true when scop is present in the input. After reading, a
        /// false flag means the element was absent, and scop itself then stays null.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool scopSpecified {
            get {
                return this.scopFieldSpecified;
            }
            set {
                this.scopFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// pn, qp0 and pveilleuse follow the same flag rules as scop; none of the three is derived
        /// from another here.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pn {
            get {
                return this.pnField;
            }
            set {
                this.pnField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pnSpecified {
            get {
                return this.pnFieldSpecified;
            }
            set {
                this.pnFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> qp0 {
            get {
                return this.qp0Field;
            }
            set {
                this.qp0Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool qp0Specified {
            get {
                return this.qp0FieldSpecified;
            }
            set {
                this.qp0FieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pveilleuse {
            get {
                return this.pveilleuseField;
            }
            set {
                this.pveilleuseField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pveilleuseSpecified {
            get {
                return this.pveilleuseFieldSpecified;
            }
            set {
                this.pveilleuseFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// temp_fonc_30 is a double, separate from the integer tv_temp_fonc_30_id in the
        /// donnee_entree class. Nothing in either class links the two.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> temp_fonc_30 {
            get {
                return this.temp_fonc_30Field;
            }
            set {
                this.temp_fonc_30Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool temp_fonc_30Specified {
            get {
                return this.temp_fonc_30FieldSpecified;
            }
            set {
                this.temp_fonc_30FieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> temp_fonc_100 {
            get {
                return this.temp_fonc_100Field;
            }
            set {
                this.temp_fonc_100Field = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool temp_fonc_100Specified {
            get {
                return this.temp_fonc_100FieldSpecified;
            }
            set {
                this.temp_fonc_100FieldSpecified = value;
            }
        }
        
        /// <summary>
        /// rpn and rpint are independent optional values; setting one does not set the other or its
        /// flag.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rpn {
            get {
                return this.rpnField;
            }
            set {
                this.rpnField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rpnSpecified {
            get {
                return this.rpnFieldSpecified;
            }
            set {
                this.rpnFieldSpecified = value;
            }
        }
        
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rpint {
            get {
                return this.rpintField;
            }
            set {
                this.rpintField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rpintSpecified {
            get {
                return this.rpintFieldSpecified;
            }
            set {
                this.rpintFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// rendement_generation is a double, separate from the integer tv_rendement_generation_id
        /// in donnee_entree. It is only written when rendement_generationSpecified is true.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> rendement_generation {
            get {
                return this.rendement_generationField;
            }
            set {
                this.rendement_generationField = value;
            }
        }
        
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool rendement_generationSpecified {
            get {
                return this.rendement_generationFieldSpecified;
            }
            set {
                this.rendement_generationFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// Always emitted: an object whose consumption was never computed still writes
        /// &lt;conso_ch&gt;0&lt;/conso_ch&gt;, which a reader cannot tell from a real zero.
        /// </summary>
        public double conso_ch {
            get {
                return this.conso_chField;
            }
            set {
                this.conso_chField = value;
            }
        }
        
        /// <summary>
        /// Stored independently of conso_ch; no code here relates the two values or keeps one above
        /// the other.
        /// </summary>
        public double conso_ch_depensier {
            get {
                return this.conso_ch_depensierField;
            }
            set {
                this.conso_ch_depensierField = value;
            }
        }
    }
}
