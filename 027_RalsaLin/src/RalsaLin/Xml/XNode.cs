/*
 * Forward-only cursor API over an XmlReader. XNode is a struct view of the shared XReader at its
 * current position, so every copy reflects wherever the reader is now. The static Read entry
 * points build a reader that drops comments and processing instructions, advance it to the first
 * element or text node, hand that node to a callback, and then dispose the reader. Children are
 * walked with foreach through XNodeEnumerator, while attribute and content access go through
 * XReader and the type serializers.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Xml;

namespace RalsaLin.Xml {
    internal struct XNode : IEnumerable<XNode> {
        private readonly XReader reader;

        private static void Read(XReader reader, Action<XNode> action) {
            action(new XNode(reader));
        }

        private static T Read<T>(XReader reader, Func<XNode, T> func) {
            return func(new XNode(reader));
        }

        /// <summary>
        /// A fresh reader starts on no node, so this loop also steps past the XML declaration,
        /// doctype and whitespace before the callback runs.
        /// </summary>
        private static XReader CreateReader(XmlReader xmlReader) {
            XReader reader=new XReader(xmlReader);
            while(!reader.IsSignificantNode)
                reader.Read();
            return reader;
        }

        public static void Read(XmlReader reader, Action<XNode> action) {
            using(reader)
                Read(CreateReader(reader), action);
        }

        /// <summary>
        /// The reader is disposed as soon as func returns, so func must finish its reading first; a
        /// lazily evaluated result that reads later would meet a closed reader.
        /// </summary>
        public static T Read<T>(XmlReader reader, Func<XNode, T> func) {
            using(reader)
                return Read(CreateReader(reader), func);
        }

        /// <summary>
        /// Mutates and returns the caller's own settings object rather than a copy; a null argument
        /// gets fresh defaults.
        /// </summary>
        private static XmlReaderSettings CreateSettings(XmlReaderSettings settings) {
            if(settings==null)
                settings=new XmlReaderSettings();
            settings.IgnoreComments=true;
            settings.IgnoreProcessingInstructions=true;
            return settings;
        }

        private static XmlReader CreateReader(TextReader reader, XmlReaderSettings settings, XmlParserContext context) {
            return XmlReader.Create(reader, CreateSettings(settings), context);
        }

        public static void Read(TextReader reader, Action<XNode> action, XmlReaderSettings settings = null, XmlParserContext context=null) {
            Read(CreateReader(reader, settings, context), action);
        }

        public static T Read<T>(TextReader reader, Func<XNode, T> func, XmlReaderSettings settings = null, XmlParserContext context=null) {
            return Read(CreateReader(reader, settings, context), func);
        }

        private static XmlReader CreateReader(Stream stream, XmlReaderSettings settings, XmlParserContext context) {
            return XmlReader.Create(stream, CreateSettings(settings), context);
        }

        public static void Read(Stream stream, Action<XNode> action, XmlReaderSettings settings = null, XmlParserContext context=null) {
            Read(CreateReader(stream, settings, context), action);
        }

        public static T Read<T>(Stream stream, Func<XNode, T> func, XmlReaderSettings settings = null, XmlParserContext context=null) {
            return Read(CreateReader(stream, settings, context), func);
        }

        internal XNode(XReader reader) {
            this.reader=reader;
        }

        public XName Name {
            get {
                return new XName(reader);
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsElement {
            get {
                return reader.IsElement;
            }
        }

        public XAttributeEnumerable Attributes {
            get {
                return new XAttributeEnumerable(reader);
            }
        }

        public XmlReaderSettings Settings {
            get {
                return reader.reader.Settings;
            }
        }

        /// <summary>
        /// Uses the serializer for T with node=true, which consumes the whole node and flags the
        /// next Read as skipped, so the sibling after it is not lost.
        /// </summary>
        public T GetContent<T>() {
            return reader.ReadContent<T>(true);
        }

        /// <summary>
        /// Null means only that the attribute is absent; any parsing error from the serializer for
        /// T propagates to the caller.
        /// </summary>
        public T? GetAttribute<T>(string name, string @namespace) where T : struct {
            T value;
            if(!reader.TryGetAttribute(name, @namespace, out value))
                return null;
            return value;
        }

        /// <summary>
        /// Reads xml:lang through the reserved XML namespace URI, to which the xml prefix is always
        /// bound.
        /// </summary>
        public string GetXmlLang() {
            return this["lang", "http://www.w3.org/XML/1998/namespace"];
        }

        public T? GetAttribute<T>(string name) where T : struct {
            return GetAttribute<T>(name, null);
        }

        public string this[string attributeName, string attributeNamespace] {
            get {
                string value;
                return reader.TryGetAttribute(attributeName, attributeNamespace, out value)?value:null;
            }
        }

        public string this[string attributeName] {
            get {
                return this[attributeName, null];
            }
        }

        /// <summary>
        /// Consumes the node through its end tag; XReader then flags the next Read so the
        /// enumerator does not step past the following sibling.
        /// </summary>
        public string GetXml() {
            return reader.ReadOuterXml();
        }

        public string LookupNamespace(string prefix) {
            return reader.reader.LookupNamespace(prefix);
        }

        public XNodeEnumerator GetEnumerator() {
            return new XNodeEnumerator(reader);
        }

        IEnumerator<XNode> IEnumerable<XNode>.GetEnumerator() {
            return GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
    }
}
