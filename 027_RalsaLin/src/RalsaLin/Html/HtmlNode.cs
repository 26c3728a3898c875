/*
 * Base of all HTML tree nodes. It records a parent link, enforces rules on which node types may be
 * parents, and gives every node text output and parsing through HtmlFormatWriter and
 * HtmlFormatReader. ToString writes unformatted markup, while Save writes to a stream with the
 * given options and encoding. Parse and Load read a single node rather than a whole document.
 */
using System;
using System.IO;
using System.Text;
using RalsaLin.Html.Internal;

namespace RalsaLin.Html {
    internal abstract class HtmlNode {
        protected const WriteOptions DefaultOptions = WriteOptions.DisableFormatting;

        public abstract HtmlNodeType NodeType { get; }

        /// <summary>
        /// Gets a value that specifies the parent of this node. If HtmlNodeType is document, this value is always null.
        /// </summary>
        public HtmlNode Parent { get; private set; }

        /// <summary>
        /// Checks run only for a non-null parent, so passing null always detaches the node. A
        /// document may never have a parent, a doctype may have only a document as parent, and
        /// CDATA, comment and processing-instruction nodes can never be parents.
        /// </summary>
        internal void SetParent(HtmlNode node) {
            if (node != null) {
                switch (NodeType) {
                    case HtmlNodeType.Document:
                        throw new InvalidOperationException("Document cannot have a parent node.");
                    case HtmlNodeType.DocumentType:
                        if (node.NodeType != HtmlNodeType.Document) throw new InvalidOperationException("Document type node can only have a document parent.");
                        break;
                }
                switch (node.NodeType) {
                    case HtmlNodeType.CData:
                    case HtmlNodeType.Comment:
                    case HtmlNodeType.ProcessingInstruction:
                        throw new InvalidOperationException(node.NodeType + " node cannot be set as parent.");
                }
            }
            Parent = node;
        }

        public override string ToString() {
            using (StringWriter writer = new StringWriter()) {
                HtmlFormatWriter formatWriter = new HtmlFormatWriter(writer, WriteOptions.DisableFormatting);
                formatWriter.WriteNode(this);
                return writer.ToString();
            }
        }

        public void Save(Stream stream, WriteOptions options, Encoding encoding) {
            // Disposing the StreamWriter flushes the output and also closes the stream that was
            // passed in.
            using (StreamWriter writer = new StreamWriter(stream, encoding)) {
                HtmlFormatWriter formatWriter = new HtmlFormatWriter(writer, options);
                formatWriter.WriteNode(this);
            }
        }

        public static HtmlNode Parse(string html) {
            using (StringCharReader reader = new StringCharReader(html)) {
                return new HtmlFormatReader(reader).ReadNode();
            }
        }

        public static HtmlNode Load(Stream stream, Encoding encoding) {
            using (StreamCharReader reader = new StreamCharReader(stream, encoding, false)) {
                return new HtmlFormatReader(reader).ReadNode();
            }
        }
    }
}
