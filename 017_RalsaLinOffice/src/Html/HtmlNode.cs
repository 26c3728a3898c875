/*
 * Base of the HTML node tree. It records a parent and checks which parent links are allowed. It
 * renders a node to a string or a stream through HtmlFormatWriter, and parses a fragment into a
 * single node through HtmlFormatReader.
 */
using System;
using System.IO;
using System.Text;
using RalsaLin.Office.Html.Internal;

namespace RalsaLin.Office.Html
{
	internal abstract class HtmlNode
	{
		protected const WriteOptions DefaultOptions = WriteOptions.DisableFormatting;

		public abstract HtmlNodeType NodeType { get; }
		public HtmlNode Parent { get; private set; }

		internal void SetParent(HtmlNode node)
		{
			// A null node clears the parent without any checks.
			if (node != null)
			{
				switch (this.NodeType)
				{
					// A document must stay a root, and a doctype may sit only under a document.
					case HtmlNodeType.Document:
						throw new InvalidOperationException("Document cannot have a parent node.");
					case HtmlNodeType.DocumentType when (node.NodeType != HtmlNodeType.Document):
						throw new InvalidOperationException("Document type node can only have a document parent.");
				}

				switch (node.NodeType)
				{
					case HtmlNodeType.CData:
					case HtmlNodeType.Comment:
					case HtmlNodeType.ProcessingInstruction:
						// Node kinds that cannot hold children are refused as parents.
						throw new InvalidOperationException(node.NodeType + " node cannot be set as parent.");
				}
			}

			this.Parent = node;
		}

		/// <summary>
		/// Gets the raw value of HTML.
		/// </summary>
		public override string ToString()
		{
			using (StringWriter writer = new StringWriter())
			{
				// ToString always writes without formatting, whatever options Save is given.
				HtmlFormatWriter formatWriter = new HtmlFormatWriter(writer, options: WriteOptions.DisableFormatting);

				formatWriter.WriteNode(this);
				return writer.ToString();
			}
		}

		/// <summary>
		/// Save node to <see cref="Stream"/>.
		/// </summary>
		public void Save(Stream stream, WriteOptions options, Encoding encoding)
		{
			// Disposing the StreamWriter also closes the caller's stream, so the stream cannot be
			// used after Save returns.
			using (StreamWriter writer = new StreamWriter(stream, encoding))
			{
				HtmlFormatWriter formatWriter = new HtmlFormatWriter(writer, options);
				formatWriter.WriteNode(this);
			}
		}

		/// <summary>
		/// Parses the HTML fragment string.
		/// </summary>
		public static HtmlNode Parse(string html)
		{
			// ReadNode is used rather than ReadDocument, so no resolver or media type is involved.
			using (StringCharReader reader = new StringCharReader(html))
				return new HtmlFormatReader(reader).ReadNode();
		}

		/// <summary>
		/// Loads an HTML node from a stream.
		/// </summary>
		public static HtmlNode Load(Stream stream, Encoding encoding)
		{
			using (StreamCharReader reader = new StreamCharReader(stream, encoding, false))
				return new HtmlFormatReader(reader).ReadNode();
		}
	}
}
