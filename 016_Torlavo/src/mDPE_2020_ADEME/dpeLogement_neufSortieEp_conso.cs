/*
 * Maps one XML element holding eleven doubles and one string to properties that XmlSerializer
 * fills on reading and walks on writing. Each property just stores or returns its field, with no
 * checks or derived values. Every double element is always emitted, appearing as 0 when
 * unassigned, and a missing element on input leaves the value at 0. The string is the only member
 * that can disappear from the output, which happens when it is null. Related values such as the
 * per-m2 figure and the totals are not linked in code, so a caller must update them together.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// Serializable allows runtime formatters to copy the private fields directly, without calling
    /// these accessors.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufSortieEp_conso {
        
        private double ep_conso_chField;
        
        private double ep_conso_ch_depensierField;
        
        private double ep_conso_ecsField;
        
        private double ep_conso_ecs_depensierField;
        
        private double ep_conso_eclairageField;
        
        private double ep_conso_auxiliaire_ventilationField;
        
        private double ep_conso_totale_auxiliaireField;
        
        private double ep_conso_frField;
        
        private double ep_conso_fr_depensierField;
        
        private double ep_conso_5_usagesField;
        
        private double ep_conso_5_usages_m2Field;
        
        private string classe_bilan_dpeField;
        
        public double ep_conso_ch {
            get {
                return this.ep_conso_chField;
            }
            set {
                this.ep_conso_chField = value;
            }
        }
        
        public double ep_conso_ch_depensier {
            get {
                return this.ep_conso_ch_depensierField;
            }
            set {
                this.ep_conso_ch_depensierField = value;
            }
        }
        
        public double ep_conso_ecs {
            get {
                return this.ep_conso_ecsField;
            }
            set {
                this.ep_conso_ecsField = value;
            }
        }
        
        public double ep_conso_ecs_depensier {
            get {
                return this.ep_conso_ecs_depensierField;
            }
            set {
                this.ep_conso_ecs_depensierField = value;
            }
        }
        
        public double ep_conso_eclairage {
            get {
                return this.ep_conso_eclairageField;
            }
            set {
                this.ep_conso_eclairageField = value;
            }
        }
        
        public double ep_conso_auxiliaire_ventilation {
            get {
                return this.ep_conso_auxiliaire_ventilationField;
            }
            set {
                this.ep_conso_auxiliaire_ventilationField = value;
            }
        }
        
        /// <summary>
        /// This value is assigned on its own and is never recalculated from
        /// ep_conso_auxiliaire_ventilation.
        /// </summary>
        public double ep_conso_totale_auxiliaire {
            get {
                return this.ep_conso_totale_auxiliaireField;
            }
            set {
                this.ep_conso_totale_auxiliaireField = value;
            }
        }
        
        public double ep_conso_fr {
            get {
                return this.ep_conso_frField;
            }
            set {
                this.ep_conso_frField = value;
            }
        }
        
        public double ep_conso_fr_depensier {
            get {
                return this.ep_conso_fr_depensierField;
            }
            set {
                this.ep_conso_fr_depensierField = value;
            }
        }
        
        /// <summary>
        /// This is not summed from the values above; it keeps whatever the caller last set.
        /// </summary>
        public double ep_conso_5_usages {
            get {
                return this.ep_conso_5_usagesField;
            }
            set {
                this.ep_conso_5_usagesField = value;
            }
        }
        
        /// <summary>
        /// This is stored apart from ep_conso_5_usages, so setting one leaves the other unchanged.
        /// </summary>
        public double ep_conso_5_usages_m2 {
            get {
                return this.ep_conso_5_usages_m2Field;
            }
            set {
                this.ep_conso_5_usages_m2Field = value;
            }
        }
        
        /// <summary>
        /// A null value omits this element, because IsNullable is not set. Any other string is
        /// written as is, with no check against allowed values.
        /// </summary>
        public string classe_bilan_dpe {
            get {
                return this.classe_bilan_dpeField;
            }
            set {
                this.classe_bilan_dpeField = value;
            }
        }
    }
}
