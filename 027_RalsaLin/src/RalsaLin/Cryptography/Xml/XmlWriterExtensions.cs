/*
 * XmlWriter helpers that write short elements and digest pairs.
 */
using System.Xml;
namespace RalsaLin.Cryptography.Xml
{
    internal static class XmlWriterExtensions
    {
        /// <summary>
        /// Writes a text-only element, escaping value as text; the two overloads differ only in
        /// whether a namespace is given.
        /// </summary>
        public static void WriteElement(this XmlWriter writer, string name, string value)
        {
            writer.WriteStartElement(name);
            writer.WriteString(value);
            writer.WriteEndElement();
        }
        public static void WriteElement(this XmlWriter writer, string name, string ns, string value)
        {
            writer.WriteStartElement(name, ns);
            writer.WriteString(value);
            writer.WriteEndElement();
        }
        /// <summary>
        /// Writes two sibling elements, DigestMethod with an Algorithm attribute and then
        /// DigestValue; the caller must open and close the enclosing Reference element.
        /// </summary>
        public static void WriteDigest(this XmlWriter writer, string algorithm, string value)
        {
            writer.WriteStartElement("DigestMethod");
            writer.WriteAttributeString("Algorithm", algorithm);
            writer.WriteEndElement();
            writer.WriteStartElement("DigestValue");
            writer.WriteString(value);
            writer.WriteEndElement();
        }
    }
}
