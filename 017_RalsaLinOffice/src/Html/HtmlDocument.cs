/*
 * Represents a whole HTML document: a fixed doctype node and a lazily created html root, whose
 * head and body are found among its children or created on demand. The document carries the
 * resource resolver and style media type, and builds its StyleContext only on first read of
 * Context. Static Parse and Load read a document from a string, file or stream through
 * HtmlFormatReader. Save writes it through HtmlNode.Save, defaulting to UTF-8 and no formatting.
 */
using System.Collections.Generic;
using System.IO;
using System.Text;
using RalsaLin.Office.Html.Internal;
using RalsaLin.Office.Html.Style;

namespace RalsaLin.Office.Html
{
	internal sealed class HtmlDocument : HtmlNode
	{
		/// <summary>
		/// Cached root, head and body; head and body are filled either by the HasHead and HasBody
		/// lookups or by the Head and Body getters.
		/// </summary>
		private HtmlElement html;
		private HtmlElement head;
		private HtmlElement body;
		private StyleContext context;

		/// <summary>
		/// A resolver with no base address resolves relative references only as local paths through
		/// Path.GetFullPath, that is, against the current directory.
		/// </summary>
		public HtmlDocument()
			: this(resourceResolver: new BasicResourceResolver(baseAddress: null))
		{
		}

		public HtmlDocument(IResourceResolver resourceResolver, string styleMediaType = null)
		{
			this.DocumentType = new HtmlDocumentType("html");
			// Parenting the doctype to the document satisfies SetParent's rule that a doctype may
			// only sit under a document.
			this.DocumentType.SetParent(this);

			this.ResourceResolver = resourceResolver;
			this.StyleMediaType = styleMediaType;
		}

		public override HtmlNodeType NodeType => HtmlNodeType.Document;

		internal StyleContext Context => this.context ?? (this.context = new StyleContext(this));
		public HtmlDocumentType DocumentType { get; }

		public IResourceResolver ResourceResolver { get; }
		public string StyleMediaType { get; }

		internal HtmlElement Html
		{
			get
			{
				if (this.html == null)
				{
					this.html = new HtmlElement("html");
					this.html.SetParent(this);
				}

				return this.html;
			}
		}

		internal bool HasHead
		{
			get
			{
				if (this.head != null)
					return true;

				// Reading Html here creates the root if needed, but a missing head is never
				// created; only a found one is cached.
				this.head = this.Html.Nodes.GetElementByTag("head");
				return this.head != null;
			}
		}

		internal bool HasBody
		{
			get
			{
				if (this.body != null)
					return true;

				this.body = this.Html.Nodes.GetElementByTag("body");
				return this.body != null;
			}
		}

		public HtmlElement Head
		{
			get
			{
				if (this.head == null)
				{
					this.head = this.Html.Nodes.GetElementByTag("head");
					if (this.head == null)
					{
						this.head = new HtmlElement("head");
						// A created head is inserted at index 0 so it comes before existing
						// children, while a created body is appended at the end.
						this.Html.Nodes.Insert(0, this.head);
					}
				}

				return this.head;
			}
		}

		public HtmlElement Body
		{
			get
			{
				if (this.body == null)
				{
					this.body = this.Html.Nodes.GetElementByTag("body");
					if (this.body == null)
					{
						this.body = new HtmlElement("body");
						this.Html.Nodes.Add(this.body);
					}
				}

				return this.body;
			}
		}

		/// <summary>
		/// List the top-level nodes in document.
		/// </summary>
		public IEnumerable<HtmlNode> Nodes
		{
			get
			{
				// Exactly two nodes are yielded, and reading the second creates the html root if
				// it does not exist yet.
				yield return this.DocumentType;
				yield return this.Html;
			}
		}

		public void Save(string path)
		{
			this.Save(path, WriteOptions.DisableFormatting, Encoding.UTF8);
		}

		public void Save(string path, WriteOptions options)
		{
			this.Save(path, options, Encoding.UTF8);
		}

		public void Save(string path, WriteOptions options, Encoding encoding)
		{
			// FileMode.Create truncates an existing file at the path before writing.
			using (FileStream stream = new FileStream(path, FileMode.Create, FileAccess.ReadWrite))
				this.Save(stream, options, encoding);
		}

		public static HtmlDocument Parse(string html)
		{
			return Parse(html, resourceResolver: new BasicResourceResolver(baseAddress: null), mediaType: null);
		}

		public static HtmlDocument Parse(string html, IResourceResolver resourceResolver, string mediaType)
		{
			// Parse and Load differ only in the char reader; both hand the resolver and media type
			// to ReadDocument.
			using (StringCharReader reader = new StringCharReader(html))
				return new HtmlFormatReader(reader).ReadDocument(resourceResolver, mediaType);
		}

		public static HtmlDocument Load(string path, Encoding encoding)
		{
			return Load(path, encoding, mediaType: null);
		}

		public static HtmlDocument Load(string path, Encoding encoding, string mediaType)
		{
			// The resolver gets a base address that HtmlUtility derives from the path, which
			// GetUri uses to resolve relative references.
			using (Stream stream = File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
				return Load(stream, encoding, new BasicResourceResolver(HtmlUtility.GetBaseAddress(path)), mediaType);
		}

		public static HtmlDocument Load(Stream stream, Encoding encoding)
		{
			return Load(stream, encoding, resourceResolver: new BasicResourceResolver(baseAddress: null), mediaType: null);
		}

		public static HtmlDocument Load(Stream stream, Encoding encoding, IResourceResolver resourceResolver, string mediaType)
		{
			using (StreamCharReader reader = new StreamCharReader(stream, encoding, true))
				return new HtmlFormatReader(reader).ReadDocument(resourceResolver, mediaType);
		}
	}
}
