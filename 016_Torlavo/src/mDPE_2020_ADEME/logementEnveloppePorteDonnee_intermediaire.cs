/*
 * Holds two double values for a door, uporte and b, each serialized as a child element of the same
 * name. Both are plain doubles with no Specified flag, so they are always written and show 0 when
 * unset. A missing element reads back as 0.
 */
namespace Torlavo.mDPE_2020_ADEME
{
    using System.Xml.Serialization;

    /// <remarks/>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true)]
    public class logementEnveloppePorteDonnee_intermediaire
    {
        
        private double uporteField;
        
        private double bField;

        /// <remarks/>
        public double uporte
        {
            get
            {
                return this.uporteField;
            }
            set
            {
                this.uporteField = value;
            }
        }
        
        /// <remarks/>
        public double b
        {
            get
            {
                return this.bField;
            }
            set
            {
                this.bField = value;
            }
        }
    }
}
