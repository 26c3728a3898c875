/*
 * Holds five values that XmlSerializer writes as child elements of one donnee_intermediaire
 * element. Only pvent_moy is optional: it is nullable and gated by pvent_moySpecified. q4pa_conv,
 * conso_auxiliaire_ventilation, hperm and hvent are plain doubles that are always written.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    using System;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementVentilationDonnee_intermediaire {
        private System.Nullable<double> pvent_moyField;
        
        private bool pvent_moyFieldSpecified;
        
        private double q4pa_convField;
        
        private double conso_auxiliaire_ventilationField;
        
        private double hpermField;
        
        private double hventField;
        
        /// <summary>
        /// pvent_moy is omitted unless pvent_moySpecified is true. With the flag true and the value
        /// null, IsNullable makes it an xsi:nil element.
        /// </summary>
        [System.Xml.Serialization.XmlElementAttribute(IsNullable=true)]
        public System.Nullable<double> pvent_moy {
            get {
                return this.pvent_moyField;
            }
            set {
                this.pvent_moyField = value;
            }
        }
        
        /// <summary>
        /// The serializer sets this on read when the element exists. Assigning pvent_moy, say 30.0,
        /// without setting this true loses the value on output.
        /// </summary>
        [System.Xml.Serialization.XmlIgnoreAttribute()]
        public bool pvent_moySpecified {
            get {
                return this.pvent_moyFieldSpecified;
            }
            set {
                this.pvent_moyFieldSpecified = value;
            }
        }
        
        /// <summary>
        /// The remaining doubles carry no flag, so an absent element reads back as 0 and an unset
        /// one is written as 0.
        /// </summary>
        public double q4pa_conv {
            get {
                return this.q4pa_convField;
            }
            set {
                this.q4pa_convField = value;
            }
        }
        
        public double conso_auxiliaire_ventilation {
            get {
                return this.conso_auxiliaire_ventilationField;
            }
            set {
                this.conso_auxiliaire_ventilationField = value;
            }
        }
        
        public double hperm {
            get {
                return this.hpermField;
            }
            set {
                this.hpermField = value;
            }
        }
        
        public double hvent {
            get {
                return this.hventField;
            }
            set {
                this.hventField = value;
            }
        }
    }
}
