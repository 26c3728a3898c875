/*
 * Wraps an XmlTextWriter in a chainable API for writing OpenDocument elements. StartElement,
 * WithAttribute and WithInnerText return the wrapper, so one element is built in a chain and
 * closed with EndElement or FullEndElement. Attribute calls drop null or unmet values, so optional
 * properties simply leave their attribute out.
 */
using System.Xml;

namespace RalsaLin.Document.OpenDocument
{
    internal sealed class OdtXmlTextWriter
    {
        private readonly XmlTextWriter writer;

        public OdtXmlTextWriter(XmlTextWriter writer)
        {
            this.writer = writer;
        }

        /// <summary>
        /// Writes a self-closing tag such as &lt;x/&gt; when the element got no content.
        /// FullEndElement always writes a separate closing tag.
        /// </summary>
        public void EndElement()
        {
            this.writer.WriteEndElement();
        }

        public void FullEndElement()
        {
            this.writer.WriteFullEndElement();
        }

        public OdtXmlTextWriter StartElement(string elementName)
        {
            this.writer.WriteStartElement(elementName);
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, string value)
        {
            if (value != null)
            {
                this.writer.WriteAttributeString(name, value);
            }
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, int? value)
        {
            if (value != null)
            {
                this.writer.WriteAttributeString(name, value.Value.ToString());
            }
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, bool? value)
        {
            if (value != null)
            {
                // XML schema booleans are lowercase, so the literals true and false are written
                // rather than bool.ToString's True and False.
                this.writer.WriteAttributeString(name, value.Value ? "true" : "false");
            }

            return this;
        }

        /// <summary>
        /// Only a condition of true writes the value; false and null both leave the attribute out.
        /// </summary>
        public OdtXmlTextWriter WithAttribute(string name, int value, bool? condition)
        {
            if (condition == true)
            {
                this.writer.WriteAttributeString(name, value.ToString());
            }

            return this;
        }

        /// <summary>
        /// When the condition is not true, the default is written instead, and a null default
        /// writes nothing.
        /// </summary>
        public OdtXmlTextWriter WithAttribute(string name, string value, bool? condition, string defaultValue = null)
        {
            if (condition == true)
            {
                this.WithAttribute(name, value);
            }
            else
            {
                this.WithAttribute(name, defaultValue);
            }

            return this;
        }

        public OdtXmlTextWriter WithInnerText(string innerText)
        {
            // Null or empty text writes nothing, so a following EndElement self-closes the
            // element.
            if (!string.IsNullOrEmpty(innerText))
            {
                this.writer.WriteString(innerText);
            }

            return this;
        }

        public void WriteEmptyElement(string elementName)
        {
            this.StartElement(elementName).EndElement();
        }

        public void WriteFullEndEmptyElement(string elementName)
        {
            this.StartElement(elementName).FullEndElement();
        }

        public void WriteSimpleElement(string elementName, string innerText)
        {
            this.StartElement(elementName).WithInnerText(innerText).EndElement();
        }
    }
}
