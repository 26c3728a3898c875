/*
 * Wraps an XmlTextWriter in a fluent builder. StartElement and the WithAttribute overloads return
 * the same instance, so an element, its attributes and its text can be chained before it is
 * closed. Every WithAttribute overload writes nothing when the value is null or the condition is
 * not true, so optional properties can be passed straight through.
 */
using System.Xml;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal sealed class OdtXmlTextWriter
    {
        private readonly XmlTextWriter writer;

        public OdtXmlTextWriter(XmlTextWriter writer)
        {
            this.writer = writer;
        }

        public void EndElement()
        {
            writer.WriteEndElement();
        }

        public void FullEndElement()
        {
            writer.WriteFullEndElement();
        }

        public OdtXmlTextWriter StartElement(string elementName)
        {
            writer.WriteStartElement(elementName);
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, string value)
        {
            // Attributes must come before WithInnerText, since XmlTextWriter rejects an attribute
            // once the element has content.
            if (value != null) writer.WriteAttributeString(name, value);
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, int? value)
        {
            if(value.HasValue) writer.WriteAttributeString(name, value.Value.ToString());
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, bool? value)
        {
            // Booleans are written as lowercase true or false, the XML Schema form.
            if (value.HasValue) writer.WriteAttributeString(name, value.Value ? "true" : "false");
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, int value, bool? condition)
        {
            if (condition == true) writer.WriteAttributeString(name, value.ToString());
            return this;
        }

        public OdtXmlTextWriter WithAttribute(string name, string value, bool? condition, string defaultValue = null)
        {
            // A null or false condition writes defaultValue instead, and with the default of null
            // nothing is written.
            if (condition == true) WithAttribute(name, value);
            else WithAttribute(name, defaultValue);
            return this;
        }

        public OdtXmlTextWriter WithInnerText(string innerText)
        {
            // Empty text is skipped, so an element with no content still comes out self-closing
            // when it is closed with EndElement.
            if (!string.IsNullOrEmpty(innerText))
            {
                writer.WriteString(innerText);
            }
            return this;
        }

        public void WriteEmptyElement(string elementName)
        {
            StartElement(elementName).EndElement();
        }

        public void WriteFullEndEmptyElement(string elementName)
        {
            // WriteFullEndElement always writes a separate closing tag, giving <x></x>, where
            // WriteEmptyElement gives <x />.
            StartElement(elementName).FullEndElement();
        }

        public void WriteSimpleElement(string elementName, string innerText)
        {
            StartElement(elementName).WithInnerText(innerText).EndElement();
        }
    }
}
