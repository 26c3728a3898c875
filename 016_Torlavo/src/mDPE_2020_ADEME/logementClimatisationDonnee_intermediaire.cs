/*
 * Holds four double values as a plain XML-serializable record, and each property only reads or
 * writes its own backing field with no checks. Because the values are non-nullable and have no
 * Specified flag, all four are written on every serialization. When an element is missing on read,
 * its value stays 0.
 */
using System.Xml.Serialization;

namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>
    /// AnonymousType makes the XML type inline within its parent element rather than a named schema
    /// type.
    /// </summary>
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true)]
    public class logementClimatisationDonnee_intermediaire
    {

        private double eerField;

        private double besoin_frField;

        private double conso_frField;

        private double conso_fr_depensierField;

        public double eer
        {
            get
            {
                return this.eerField;
            }
            set
            {
                this.eerField = value;
            }
        }

        public double besoin_fr
        {
            get
            {
                return this.besoin_frField;
            }
            set
            {
                this.besoin_frField = value;
            }
        }

        public double conso_fr
        {
            get
            {
                return this.conso_frField;
            }
            set
            {
                this.conso_frField = value;
            }
        }

        public double conso_fr_depensier
        {
            get
            {
                return this.conso_fr_depensierField;
            }
            set
            {
                this.conso_fr_depensierField = value;
            }
        }
    }
}
