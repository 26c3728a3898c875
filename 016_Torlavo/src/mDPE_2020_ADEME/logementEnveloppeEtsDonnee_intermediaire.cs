/*
 * Holds two double values of the parent element, coef_transparence_ets and bver, each stored and
 * returned without checks. Both are plain doubles, so they are always serialized and default to 0
 * when their element is missing on read.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppeEtsDonnee_intermediaire
    {
        
        private double coef_transparence_etsField;
        
        private double bverField;

        /// <remarks/>
        public double coef_transparence_ets
        {
            get
            {
                return this.coef_transparence_etsField;
            }
            set
            {
                this.coef_transparence_etsField = value;
            }
        }
        
        /// <remarks/>
        public double bver
        {
            get
            {
                return this.bverField;
            }
            set
            {
                this.bverField = value;
            }
        }
    }
}
