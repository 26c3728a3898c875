/*
 * Represents one XML element that pairs an integer enum_type_energie_id with nine doubles, all
 * simple field-backed properties read and written by XmlSerializer. No member is nullable or has a
 * Specified flag, so every element is written on output, and any that is missing on input stays at
 * 0. The values are not derived from each other here. For example, conso_5_usages is not checked
 * against conso_ch plus conso_ecs. Several instances can share an enum_type_energie_id, because
 * nothing here enforces uniqueness.
 */
namespace Torlavo.mDPE_2020_ADEME {
    using System.Xml.Serialization;
    
    
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class dpeLogement_neufSortieSortie_par_energie {
        
        private int enum_type_energie_idField;
        
        private double conso_chField;
        
        private double conso_ecsField;
        
        private double conso_5_usagesField;
        
        private double emission_ges_chField;
        
        private double emission_ges_ecsField;
        
        private double emission_ges_5_usagesField;
        
        private double cout_chField;
        
        private double cout_ecsField;
        
        private double cout_5_usagesField;
        
        /// <summary>
        /// This is a plain int accepted without a range check, so a never-set instance serializes
        /// with 0 here.
        /// </summary>
        public int enum_type_energie_id {
            get {
                return this.enum_type_energie_idField;
            }
            set {
                this.enum_type_energie_idField = value;
            }
        }
        
        public double conso_ch {
            get {
                return this.conso_chField;
            }
            set {
                this.conso_chField = value;
            }
        }
        
        public double conso_ecs {
            get {
                return this.conso_ecsField;
            }
            set {
                this.conso_ecsField = value;
            }
        }
        
        /// <summary>
        /// This holds the caller's value as is; it is not calculated from conso_ch or conso_ecs.
        /// </summary>
        public double conso_5_usages {
            get {
                return this.conso_5_usagesField;
            }
            set {
                this.conso_5_usagesField = value;
            }
        }
        
        public double emission_ges_ch {
            get {
                return this.emission_ges_chField;
            }
            set {
                this.emission_ges_chField = value;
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
        
        public double emission_ges_5_usages {
            get {
                return this.emission_ges_5_usagesField;
            }
            set {
                this.emission_ges_5_usagesField = value;
            }
        }
        
        /// <summary>
        /// Doubles pass through XmlConvert, so 0.5 is written as "0.5" under any culture, and NaN
        /// as "NaN".
        /// </summary>
        public double cout_ch {
            get {
                return this.cout_chField;
            }
            set {
                this.cout_chField = value;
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
