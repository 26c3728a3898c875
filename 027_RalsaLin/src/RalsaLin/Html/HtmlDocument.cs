/*
 * Root of an HTML tree. It owns one doctype node and one html element, and it finds or creates
 * head and body inside html when they are asked for. Parse and Load pass a character reader to
 * HtmlFormatReader, together with a resource resolver and a style media type, and the reader
 * builds the document. Saving to a file opens a stream and uses the stream Save inherited from
 * HtmlNode. Elements reach the StyleContext, which is built lazily, through their Document when
 * they compute styles.
 */
using System.Collections.Generic;
using System.IO;
using System.Text;
using RalsaLin.Html.Internal;
using RalsaLin.Html.Selectors;
using RalsaLin.Html.Style;

namespace RalsaLin.Html {
    internal sealed class HtmlDocument : HtmlNode {
        private HtmlElement html;
        private HtmlElement head;
        private HtmlElement body;
        private StyleContext context;

        public HtmlDocumentType DocumentType { get; }

        public IResourceResolver ResourceResolver { get; }

        public string StyleMediaType { get; }

        /// <summary>
        /// This form uses a resolver with no base address and no style media type.
        /// </summary>
        public HtmlDocument() : this(new BasicResourceResolver(null), null) { }

        public HtmlDocument(IResourceResolver resourceResolver, string styleMediaType) {
            // The doctype is always "html" here and is parented to the document at once. SetParent
            // accepts only a document as a doctype's parent.
            DocumentType = new HtmlDocumentType("html");
            DocumentType.SetParent(this);
            ResourceResolver = resourceResolver;
            StyleMediaType = styleMediaType;
        }

        public override HtmlNodeType NodeType {
            get { return HtmlNodeType.Document; }
        }

        internal StyleContext Context {
            get {
                if (context == null) {
                    // Built once and reused, so all elements of this document share one style
                    // context.
                    context = new StyleContext(this);
                }
                return context;
            }
        }

        internal HtmlElement Html {
            get {
                if (html == null) {
                    // Created on first read and parented to this document, so Document on any of
                    // its descendants resolves back here.
                    html = new HtmlElement("html");
                    html.SetParent(this);
                }
                return html;
            }
        }

        internal bool HasHead {
            get {
                if (head != null) return true;
                // A head that is found is cached, so later calls return true without searching. A
                // missing head is not created, unlike with the Head property.
                head = Html.Nodes.GetElementByTag("head");
                return head != null;
            }
        }

        internal bool HasBody {
            get {
                if (body != null) return true;
                body = Html.Nodes.GetElementByTag("body");
                return body != null;
            }
        }

        public HtmlElement Head {
            get {
                if (head == null) {
                    // The search of html's children comes first, so a parsed head is reused.
                    // Otherwise a new head is inserted at position 0, ahead of any body.
                    head = Html.Nodes.GetElementByTag("head");
                    if (head == null) {
                        head = new HtmlElement("head");
                        Html.Nodes.Insert(0, head);
                    }
                }
                return head;
            }
        }

        public HtmlElement Body {
            get {
                if (body == null) {
                    body = Html.Nodes.GetElementByTag("body");
                    if (body == null) {
                        body = new HtmlElement("body");
                        // A new body is appended after html's existing children.
                        Html.Nodes.Add(body);
                    }
                }
                return body;
            }
        }

        /// <summary>
        /// Yields exactly two nodes, doctype then html. Reading it creates the html element if it
        /// does not exist yet.
        /// </summary>
        public IEnumerable<HtmlNode> Nodes {
            get {
                yield return DocumentType;
                yield return Html;
            }
        }

        public void Save(string path) {
            // Defaults to UTF-8 with formatting disabled.
            Save(path, WriteOptions.DisableFormatting, Encoding.UTF8);
        }

        public void Save(string path, WriteOptions options) {
            Save(path, options, Encoding.UTF8);
        }

        public void Save(string path, WriteOptions options, Encoding encoding) {
            // FileMode.Create truncates an existing file before the document is written.
            using (FileStream stream = new FileStream(path, FileMode.Create, FileAccess.ReadWrite)) {
                Save(stream, options, encoding);
            }
        }

        public static HtmlDocument Parse(string html) {
            return Parse(html, new BasicResourceResolver(null), null);
        }

        public static HtmlDocument Parse(string html, IResourceResolver resourceResolver, string mediaType) {
            using (StringCharReader reader = new StringCharReader(html)) {
                return new HtmlFormatReader(reader).ReadDocument(resourceResolver, mediaType);
            }
        }

        public static HtmlDocument Load(string path, Encoding encoding) {
            return Load(path, encoding, null);
        }

        public static HtmlDocument Load(string path, Encoding encoding, string mediaType) {
            using (Stream stream = File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)) {
                // The resolver gets a base address derived from the file path, while the stream
                // overloads pass null.
                return Load(stream, encoding, new BasicResourceResolver(HtmlUtility.GetBaseAddress(path)), mediaType);
            }
        }

        public static HtmlDocument Load(Stream stream, Encoding encoding) {
            return Load(stream, encoding, new BasicResourceResolver(null), null);
        }

        public static HtmlDocument Load(Stream stream, Encoding encoding, IResourceResolver resourceResolver, string mediaType) {
            using (StreamCharReader reader = new StreamCharReader(stream, encoding, true)) {
                return new HtmlFormatReader(reader).ReadDocument(resourceResolver, mediaType);
            }
        }
    }
}
