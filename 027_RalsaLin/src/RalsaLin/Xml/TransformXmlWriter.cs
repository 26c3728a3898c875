/*
 * Wraps another XmlWriter and forwards each of its overrides unchanged, so a derived writer
 * overrides only the calls it wants to alter. Write state, settings, namespace prefixes and the
 * xml:lang and xml:space scope are all read from the wrapped writer.
 */
using System;
using System.Xml;

namespace RalsaLin.Xml
{
    internal abstract class TransformXmlWriter : XmlWriter
    {
        /// <summary>
        /// The wrapped writer, visible only to derived classes in this assembly and closed along
        /// with this writer.
        /// </summary>
        private protected readonly XmlWriter BaseWriter;

        private protected TransformXmlWriter(XmlWriter baseWriter) => BaseWriter = baseWriter;

        public override WriteState WriteState => BaseWriter.WriteState;

        /// <summary>
        /// Close is passed through, so closing this writer closes the wrapped one too.
        /// </summary>
        public override void Close() => BaseWriter.Close();

        public override void Flush() => BaseWriter.Flush();

        /// <summary>
        /// Prefix lookups use the namespace scope tracked by the wrapped writer.
        /// </summary>
        public override string LookupPrefix(string ns) => BaseWriter.LookupPrefix(ns);

        public override void WriteBase64(byte[] buffer, int index, int count) => BaseWriter.WriteBase64(buffer, index, count);

        public override void WriteCData(string text) => BaseWriter.WriteCData(text);

        public override void WriteCharEntity(char ch) => BaseWriter.WriteCharEntity(ch);

        public override void WriteChars(char[] buffer, int index, int count) => BaseWriter.WriteChars(buffer, index, count);

        public override void WriteComment(string text) => BaseWriter.WriteComment(text);

        public override void WriteDocType(string name, string pubid, string sysid, string subset) => BaseWriter.WriteDocType(name, pubid, sysid, subset);

        public override void WriteEndAttribute() => BaseWriter.WriteEndAttribute();

        public override void WriteEndDocument() => BaseWriter.WriteEndDocument();

        public override void WriteEndElement() => BaseWriter.WriteEndElement();

        public override void WriteEntityRef(string name) => BaseWriter.WriteEntityRef(name);

        public override void WriteFullEndElement() => BaseWriter.WriteFullEndElement();

        public override void WriteProcessingInstruction(string name, string text) => BaseWriter.WriteProcessingInstruction(name, text);

        public override void WriteRaw(char[] buffer, int index, int count) => BaseWriter.WriteRaw(buffer, index, count);

        public override void WriteRaw(string data) => BaseWriter.WriteRaw(data);

        public override void WriteStartAttribute(string prefix, string localName, string ns) => BaseWriter.WriteStartAttribute(prefix, localName, ns);

        public override void WriteStartDocument() => BaseWriter.WriteStartDocument();

        public override void WriteStartDocument(bool standalone) => BaseWriter.WriteStartDocument(standalone);

        public override void WriteStartElement(string prefix, string localName, string ns) => BaseWriter.WriteStartElement(prefix, localName, ns);

        /// <summary>
        /// Only WriteString passes through here; WriteChars, WriteRaw and the WriteValue overloads
        /// forward on their own paths, so text written through them bypasses an override of this
        /// method.
        /// </summary>
        public override void WriteString(string text) => BaseWriter.WriteString(text);

        /// <summary>
        /// Argument order follows XmlWriter: low surrogate first, then high.
        /// </summary>
        public override void WriteSurrogateCharEntity(char lowChar, char highChar) => BaseWriter.WriteSurrogateCharEntity(lowChar, highChar);

        public override void WriteWhitespace(string ws) => BaseWriter.WriteWhitespace(ws);

        /// <summary>
        /// Settings belong to the wrapped writer, so indentation and encoding are those of the real
        /// output.
        /// </summary>
        public override XmlWriterSettings Settings => BaseWriter.Settings;

        /// <summary>
        /// Whole-node copies go over as single calls, so the wrapped writer writes the copied
        /// elements, attributes and text itself, and a derived class's element or text overrides
        /// never see them.
        /// </summary>
        public override void WriteAttributes(XmlReader reader, bool defattr) => BaseWriter.WriteAttributes(reader, defattr);

        public override void WriteBinHex(byte[] buffer, int index, int count) => BaseWriter.WriteBinHex(buffer, index, count);

        public override void WriteName(string name) => BaseWriter.WriteName(name);

        public override void WriteNmToken(string name) => BaseWriter.WriteNmToken(name);

        public override void WriteNode(System.Xml.XPath.XPathNavigator navigator, bool defattr) => BaseWriter.WriteNode(navigator, defattr);

        public override void WriteNode(XmlReader reader, bool defattr) => BaseWriter.WriteNode(reader, defattr);

        public override void WriteQualifiedName(string localName, string ns) => BaseWriter.WriteQualifiedName(localName, ns);

        public override void WriteValue(bool value) => BaseWriter.WriteValue(value);

        public override void WriteValue(DateTime value) => BaseWriter.WriteValue(value);

        public override void WriteValue(decimal value) => BaseWriter.WriteValue(value);

        public override void WriteValue(double value) => BaseWriter.WriteValue(value);

        public override void WriteValue(float value) => BaseWriter.WriteValue(value);

        public override void WriteValue(int value) => BaseWriter.WriteValue(value);

        public override void WriteValue(long value) => BaseWriter.WriteValue(value);

        public override void WriteValue(object value) => BaseWriter.WriteValue(value);

        public override void WriteValue(string value) => BaseWriter.WriteValue(value);

        /// <summary>
        /// The xml:lang and xml:space scope is tracked by the wrapped writer.
        /// </summary>
        public override string XmlLang => BaseWriter.XmlLang;

        public override XmlSpace XmlSpace => BaseWriter.XmlSpace;
    }
}
