/*
 * Writes XML through an XmlWriter, pairing every start element with a disposable EndElementWriter
 * so that nesting follows using blocks. Values go through XTypeSerializer, so each type uses the
 * same serializer chosen for reading. Null reference values and empty nullables skip the element
 * or attribute entirely. Writers made from a Stream or StringBuilder close their output when the
 * XWriter is disposed.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;

namespace RalsaLin.Xml {
    internal sealed class XWriter : IDisposable {
        internal readonly XmlWriter writer;

        public static XWriter Create(XmlWriter writer) {
            return new XWriter(writer);
        }

        /// <summary>
        /// Forces CloseOutput on the caller's own settings object; a null argument gets new
        /// defaults.
        /// </summary>
        private static XmlWriterSettings CreateSettings(XmlWriterSettings settings) {
            if(settings==null)
                settings=new XmlWriterSettings();
            settings.CloseOutput=true;
            return settings;
        }

        private static XmlWriter CreateWriter(Stream stream, XmlWriterSettings settings = null) {
            return XmlWriter.Create(stream, CreateSettings(settings));
        }

        public static XWriter Create(Stream stream, XmlWriterSettings settings = null) {
            return new XWriter(CreateWriter(stream, settings));
        }

        private static XmlWriter CreateWriter(StringBuilder output, XmlWriterSettings settings = null) {
            return XmlWriter.Create(output, CreateSettings(settings));
        }

        public static XWriter Create(StringBuilder output, XmlWriterSettings settings = null) {
            return new XWriter(CreateWriter(output, settings));
        }

        private XWriter(XmlWriter writer) {
            this.writer=writer;
        }

        /// <summary>
        /// Example: ("1.0", "utf-8", true) writes version="1.0" encoding="utf-8" standalone="yes";
        /// the trailing space after the last pair is trimmed, and with all three arguments empty
        /// the data is empty.
        /// </summary>
        public void WriteStartDocument(string version, string encoding, bool? standalone) {
            StringBuilder builder=new StringBuilder();
            if(!string.IsNullOrEmpty(version))
                builder.Append("version=\"").Append(version).Append("\" ");
            if(!string.IsNullOrEmpty(encoding))
                builder.Append("encoding=\"").Append(encoding).Append("\" ");
            if(standalone!=null)
                builder.Append("standalone=\"").Append(standalone.Value?"yes":"no").Append("\" ");
            if(builder.Length>0)
                builder.Length--;
            writer.WriteProcessingInstruction("xml", builder.ToString());
        }

        /// <summary>
        /// The returned struct must be disposed, typically by a using block, to write the matching
        /// end tag; otherwise the element stays open.
        /// </summary>
        public EndElementWriter WriteElement(string prefix, string name, string @namespace) {
            writer.WriteStartElement(prefix, name, @namespace);
            return new EndElementWriter(this);
        }

        public EndElementWriter WriteElement(string name, string @namespace) {
            return WriteElement(null, name, @namespace);
        }

        public EndElementWriter WriteElement(string name) {
            return WriteElement(name, null);
        }

        /// <summary>
        /// The XName converts to its local name; the prefix and namespace are read from the
        /// reader's current node at the moment of this call.
        /// </summary>
        public EndElementWriter WriteElement(XName name) {
            return WriteElement(name.Prefix, name, name.Namespace);
        }

        public void WriteElementContent<T>(string prefix, string name, string @namespace, T content) {
            // A null reference writes nothing; for a non-nullable value type, this test always
            // passes.
            if(content!=null)
                using(WriteElement(prefix, name, @namespace))
                    WriteContent(content);
        }

        public void WriteElementContent<T>(string name, string @namespace, T content) {
            WriteElementContent<T>(null, name, @namespace, content);
        }

        public void WriteElementContent<T>(string name, T content) {
            WriteElementContent(name, null, content);
        }

        /// <summary>
        /// Unwraps the nullable so the chosen serializer is the one for T, not Nullable&lt;T&gt;; a
        /// null value writes nothing.
        /// </summary>
        public void WriteElementContent<T>(string prefix, string name, string @namespace, T? content) where T : struct {
            if(content!=null)
                using(WriteElement(prefix, name, @namespace))
                    WriteContent(content.Value);
        }

        public void WriteElementContent<T>(string name, string @namespace, T? content) where T : struct {
            WriteElementContent<T>(null, name, @namespace, content);
        }

        public void WriteElementContent<T>(string name, T? content) where T : struct {
            WriteElementContent(name, null, content);
        }

        /// <summary>
        /// Writes a start tag and an immediate end with no content, which XmlWriter emits as a
        /// self-closing tag.
        /// </summary>
        public void WriteEmptyElement(string prefix, string name, string @namespace) {
            using(WriteElement(prefix, name, @namespace)) {}
        }

        public void WriteEmptyElement(string name, string @namespace) {
            WriteEmptyElement(null, name, @namespace);
        }

        public void WriteEmptyElement(string name) {
            WriteEmptyElement(name, null);
        }

        /// <summary>
        /// Between the start and end of the attribute, the serializer's output becomes the
        /// attribute value.
        /// </summary>
        public void WriteAttribute<T>(string prefix, string name, string @namespace, T value) {
            if(value!=null) {
                writer.WriteStartAttribute(prefix, name, @namespace);
                WriteContent(value);
                writer.WriteEndAttribute();
            }
        }

        public void WriteAttribute<T>(string name, string @namespace, T value) {
            WriteAttribute(null, name, @namespace, value);
        }

        public void WriteAttribute<T>(string name, T value) {
            WriteAttribute(null, name, null, value);
        }

        public void WriteAttribute<T>(XName name, T value) {
            WriteAttribute(name.Prefix, name, name.Namespace, value);
        }

        public void WriteAttribute<T>(string prefix, string name, string @namespace, T? value) where T : struct {
            if(value!=null) {
                writer.WriteStartAttribute(prefix, name, @namespace);
                WriteContent(value.Value);
                writer.WriteEndAttribute();
            }
        }

        public void WriteAttribute<T>(string name, string @namespace, T? value) where T : struct {
            WriteAttribute(null, name, @namespace, value);
        }

        public void WriteAttribute<T>(string name, T? value) where T : struct {
            WriteAttribute(null, name, null, value);
        }

        public void WriteContent<T>(T value) {
            XTypeSerializer.Serialize(this, value);
        }

        public void WriteXmlLang(string value) {
            // The xml prefix is reserved, so no namespace needs to be passed.
            WriteAttribute("xml", "lang", null, value);
        }

        public void WriteXmlSpace(bool? preserve) {
            // true gives "preserve", false gives "default", and null passes a null string, so no
            // attribute is written.
            WriteAttribute("xml", "space", null, preserve==null?null:(preserve.Value?"preserve":"default"));
        }

        public void WriteXmlNamespace(string prefix, string value) {
            // Writes xmlns:prefix="value", which declares the namespace on the current element.
            WriteAttribute("xmlns", prefix, null, value);
        }

        public void WriteXmlType(string type) {
            WriteAttribute("xsi", "type", "http://www.w3.org/2001/XMLSchema-instance", type);
        }

        public string LookupPrefix(string @namespace) {
            // A null or empty namespace returns null without asking the writer.
            return string.IsNullOrEmpty(@namespace)?null:writer.LookupPrefix(@namespace);
        }

        /// <summary>
        /// Also closes the output for writers made by the Stream and StringBuilder factories,
        /// because those set CloseOutput.
        /// </summary>
        public void Dispose() {
            ((IDisposable)writer).Dispose();
        }

        internal struct EndElementWriter : IDisposable {
            private readonly XWriter writer;
            public EndElementWriter(XWriter writer) {
                this.writer=writer;
            }

            public void Dispose() {
                // Writes the end tag of the innermost open element, so disposals must run in
                // reverse order of the starts.
                writer.writer.WriteEndElement();
            }
        }
    }
}
