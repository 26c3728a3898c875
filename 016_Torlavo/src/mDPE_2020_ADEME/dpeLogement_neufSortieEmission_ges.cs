/*
 * Groups twelve values of one XML element for XmlSerializer: eleven doubles and one string, each a
 * plain field-backed property without validation. The doubles have no Specified flags, so each is
 * always written and comes back as 0 when its element is absent. The string behaves differently,
 * because a null value drops its element from the output. Nothing here derives one value from
 * another, so totals, per-m2 figures and the class string stay consistent only if the caller sets
 * them together.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    /// <summary>
    /// DebuggerStepThrough makes step-into skip these accessors while debugging.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufSortieEmission_ges {
        
        private double emission_ges_chField;
        
        private double emission_ges_ch_depensierField;
        
        private double emission_ges_ecsField;
        
        private double emission_ges_ecs_depensierField;
        
        private double emission_ges_eclairageField;
        
        private double emission_ges_auxiliaire_ventilationField;
        
        /// <summary>
        /// This is kept separately from emission_ges_auxiliaire_ventilation and is never recomputed
        /// from it.
        /// </summary>
        private double emission_ges_totale_auxiliaireField;
        
        private double emission_ges_frField;
        
        private double emission_ges_fr_depensierField;
        
        /// <summary>
        /// This holds whatever is assigned. It is not the sum of the values above unless the caller
        /// makes it so.
        /// </summary>
        private double emission_ges_5_usagesField;
        
        /// <summary>
        /// This is stored independently of emission_ges_5_usages. For example, changing
        /// emission_ges_5_usages from 100 to 200 leaves this value as it was.
        /// </summary>
        private double emission_ges_5_usages_m2Field;
        
        /// <summary>
        /// This string has no IsNullable setting, so XmlSerializer omits the element when the value
        /// is null instead of writing xsi:nil. Its content is not checked against any list here.
        /// </summary>
        private string classe_emission_gesField;
        
        public double emission_ges_ch {
            get {
                return this.emission_ges_chField;
            }
            set {
                this.emission_ges_chField = value;
            }
        }
        
        public double emission_ges_ch_depensier {
            get {
                return this.emission_ges_ch_depensierField;
            }
            set {
                this.emission_ges_ch_depensierField = value;
            }
        }
        
        public double emission_ges_ecs {
            get {
                return this.emission_ges_ecsField;
            }
            set {
                this.emission_ges_ecsField = value;
            }
        }
        
        public double emission_ges_ecs_depensier {
            get {
                return this.emission_ges_ecs_depensierField;
            }
            set {
                this.emission_ges_ecs_depensierField = value;
            }
        }
        
        public double emission_ges_eclairage {
            get {
                return this.emission_ges_eclairageField;
            }
            set {
                this.emission_ges_eclairageField = value;
            }
        }
        
        public double emission_ges_auxiliaire_ventilation {
            get {
                return this.emission_ges_auxiliaire_ventilationField;
            }
            set {
                this.emission_ges_auxiliaire_ventilationField = value;
            }
        }
        
        public double emission_ges_totale_auxiliaire {
            get {
                return this.emission_ges_totale_auxiliaireField;
            }
            set {
                this.emission_ges_totale_auxiliaireField = value;
            }
        }
        
        public double emission_ges_fr {
            get {
                return this.emission_ges_frField;
            }
            set {
                this.emission_ges_frField = value;
            }
        }
        
        public double emission_ges_fr_depensier {
            get {
                return this.emission_ges_fr_depensierField;
            }
            set {
                this.emission_ges_fr_depensierField = value;
            }
        }
        
        /// <summary>
        /// Doubles are written through XmlConvert in invariant format, so a value such as 3.75
        /// serializes as "3.75" under any culture.
        /// </summary>
        public double emission_ges_5_usages {
            get {
                return this.emission_ges_5_usagesField;
            }
            set {
                this.emission_ges_5_usagesField = value;
            }
        }
        
        public double emission_ges_5_usages_m2 {
            get {
                return this.emission_ges_5_usages_m2Field;
            }
            set {
                this.emission_ges_5_usages_m2Field = value;
            }
        }
        
        public string classe_emission_ges {
            get {
                return this.classe_emission_gesField;
            }
            set {
                this.classe_emission_gesField = value;
            }
        }
    }
}
