/*
 * Thin wrapper around XmlReader that adds a one-shot skip flag. Operations that already advance
 * the underlying reader, such as reading element content or outer XML, set the flag so the next
 * Read returns true without moving. Enumerators, nodes and serializers all share one XReader and
 * rely on this flag.
 */
using System.Xml;

namespace RalsaLin.Xml {
    internal sealed class XReader {
        internal readonly XmlReader reader;
        private bool skipNextRead;

        public XReader(XmlReader reader) {
            this.reader=reader;
        }

        public int Depth {
            get {
                return reader.Depth;
            }
        }

        /// <summary>
        /// Element and content nodes count; end tags, plain whitespace, comments and declarations
        /// are passed over.
        /// </summary>
        public bool IsSignificantNode {
            get {
                switch(reader.NodeType) {
                    case XmlNodeType.Element:
                    case XmlNodeType.CDATA:
                    case XmlNodeType.Text:
                    case XmlNodeType.EntityReference:
                    case XmlNodeType.SignificantWhitespace:
                        return true;
                    default:
                        return false;
                }
            }
        }

        public bool IsElement {
            get {
                return reader.NodeType==XmlNodeType.Element;
            }
        }

        public string Prefix {
            get {
                return reader.Prefix;
            }
        }

        public string Name {
            get {
                return reader.LocalName;
            }
        }

        /// <summary>
        /// Normalizes the empty namespace to null, so callers test for one value only.
        /// </summary>
        public string Namespace {
            get {
                string @namespace=reader.NamespaceURI;
                return string.IsNullOrEmpty(@namespace)?null:@namespace;
            }
        }

        /// <summary>
        /// A pending skip is consumed here, and Read reports success because the reader already
        /// sits on a fresh node.
        /// </summary>
        public bool Read() {
            if(skipNextRead) {
                skipNextRead=false;
                return true;
            }
            return reader.Read();
        }

        public void SkipNextRead() {
            skipNextRead=true;
        }

        public bool MoveToNextAttribute() {
            return reader.MoveToNextAttribute();
        }

        public bool MoveToElement() {
            return reader.MoveToElement();
        }

        public T ReadContent<T>(bool node) {
            return XTypeSerializer.Deserialize<T>(this, node);
        }

        /// <summary>
        /// Reads the value while positioned on the attribute (node=false, so no skip is set), then
        /// returns the result of MoveToElement, which moves back to the owning element.
        /// </summary>
        public bool TryGetAttribute<T>(string name, string @namespace, out T value) {
            if(reader.MoveToAttribute(name, @namespace)) {
                value=ReadContent<T>(false);
                return reader.MoveToElement();
            } else {
                value=default(T);
                return false;
            }
        }

        public string ReadOuterXml() {
            string xml=reader.ReadOuterXml();
            SkipNextRead();
            return xml;
        }
    }
}
