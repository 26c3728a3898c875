/*
 * Carries ten double values as one XML element for XmlSerializer, each stored in a field-backed
 * property with no checks or arithmetic. None is nullable or has a Specified flag. So every
 * element is always written, an unassigned value appears as 0, and an element missing on reading
 * leaves 0. No totals are worked out here: cout_total_auxiliaire and cout_5_usages hold whatever
 * the caller assigns, independent of the other values.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// Serializable also lets runtime formatters copy the private backing fields directly,
    /// bypassing these accessors.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufSortieCout {
        
        private double cout_chField;
        
        private double cout_ch_depensierField;
        
        private double cout_ecsField;
        
        private double cout_ecs_depensierField;
        
        private double cout_eclairageField;
        
        private double cout_auxiliaire_ventilationField;
        
        private double cout_total_auxiliaireField;
        
        private double cout_frField;
        
        private double cout_fr_depensierField;
        
        private double cout_5_usagesField;
        
        /// <summary>
        /// XmlSerializer writes doubles through XmlConvert, so 12.5 becomes "12.5" whatever the
        /// current culture, and NaN or infinities become "NaN", "INF" or "-INF".
        /// </summary>
        public double cout_ch {
            get {
                return this.cout_chField;
            }
            set {
                this.cout_chField = value;
            }
        }
        
        public double cout_ch_depensier {
            get {
                return this.cout_ch_depensierField;
            }
            set {
                this.cout_ch_depensierField = value;
            }
        }
        
        public double cout_ecs {
            get {
                return this.cout_ecsField;
            }
            set {
                this.cout_ecsField = value;
            }
        }
        
        public double cout_ecs_depensier {
            get {
                return this.cout_ecs_depensierField;
            }
            set {
                this.cout_ecs_depensierField = value;
            }
        }
        
        public double cout_eclairage {
            get {
                return this.cout_eclairageField;
            }
            set {
                this.cout_eclairageField = value;
            }
        }
        
        public double cout_auxiliaire_ventilation {
            get {
                return this.cout_auxiliaire_ventilationField;
            }
            set {
                this.cout_auxiliaire_ventilationField = value;
            }
        }
        
        /// <summary>
        /// This value is stored as given and never compared with cout_auxiliaire_ventilation, so
        /// keeping the two consistent is up to the caller.
        /// </summary>
        public double cout_total_auxiliaire {
            get {
                return this.cout_total_auxiliaireField;
            }
            set {
                this.cout_total_auxiliaireField = value;
            }
        }
        
        public double cout_fr {
            get {
                return this.cout_frField;
            }
            set {
                this.cout_frField = value;
            }
        }
        
        public double cout_fr_depensier {
            get {
                return this.cout_fr_depensierField;
            }
            set {
                this.cout_fr_depensierField = value;
            }
        }
        
        /// <summary>
        /// This is not computed from the other costs here; a caller who changes one of them must
        /// set this as well.
        /// </summary>
        public double cout_5_usages {
            get {
                return this.cout_5_usagesField;
            }
            set {
                this.cout_5_usagesField = value;
            }
        }
    }
}
