/*
 * Represents an element with a lowercased tag name, case-insensitive attributes and, unless the
 * tag is void, a child collection tied to the element. Attributes and children are allocated
 * lazily. InnerHtml writes through HtmlFormatWriter and parses through HtmlFormatReader, and
 * InnerText gathers text through FormatUtility. GetStyle resolves the style from the owning
 * document's StyleContext, or the default one, and caches it.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using RalsaLin.Office.Html.Internal;
using RalsaLin.Office.Html.Style;

namespace RalsaLin.Office.Html
{
	internal sealed class HtmlElement : HtmlNode
	{
		/// <summary>
		/// Shared empty result that ClassList returns when there is no class attribute.
		/// </summary>
		private static readonly string[] nullArray = new string[0];
		/// <summary>
		/// Class names are split on the space character only, so a tab between names stays inside a
		/// single name.
		/// </summary>
		private static readonly char[] classSeparator = new char[] { ' ' };

		/// <summary>
		/// Created on the first SetAttribute with a case-insensitive comparer; null means the
		/// element has no attributes.
		/// </summary>
		private Dictionary<string, string> attributes;
		private HtmlNodeCollection nodes;
		/// <summary>
		/// Filled by GetStyle; nothing in this class clears it once it is set.
		/// </summary>
		private HtmlElementStyle style;

		public HtmlElement(string tagName, params HtmlNode[] nodes)
		{
			this.TagName = tagName.ToLowerInvariant();
			this.IsVoid = HtmlUtility.IsVoidElement(this.TagName);
			// Passing children to a void tag throws, while an empty params array is allowed.
			if (nodes != null && nodes.Length > 0)
			{
				if (this.IsVoid)
					throw new InvalidOperationException("'" + tagName + "' is a void element and it doesn't support child nodes.");

				foreach (HtmlNode node in nodes)
					this.Nodes.Add(node);
			}
		}

		public override HtmlNodeType NodeType => HtmlNodeType.Element;
		public string TagName { get; }
		public bool IsVoid { get; }

		public HtmlDocument Document
		{
			get
			{
				if (this.Parent == null)
					return null;

				if (this.Parent.NodeType == HtmlNodeType.Document)
					return (HtmlDocument)this.Parent;

				// Recurses up through parent elements until one sits under a document; a chain
				// with no document at the top yields null.
				return ((HtmlElement)this.Parent).Document;
			}
		}

		/// <summary>
		/// List all element attributes.
		/// </summary>
		public IEnumerable<KeyValuePair<string, string>> Attributes
		{
			get
			{
				if (this.attributes != null)
				{
					// Iterates the live dictionary lazily, so changing attributes while
					// enumerating throws InvalidOperationException.
					foreach (KeyValuePair<string, string> kvp in this.attributes)
						yield return new KeyValuePair<string, string>(kvp.Key, kvp.Value);
				}
			}
		}

		/// <summary>
		/// List all child nodes.
		/// </summary>
		public HtmlNodeCollection Nodes => this.nodes ?? (!this.IsVoid ? this.nodes = new HtmlNodeCollection(this) : null);

		/// <summary>
		/// Gets the HTML content of the element.
		/// </summary>
		public string InnerHtml
		{
			get
			{
				// Checks the field rather than Nodes, so reading InnerHtml never allocates a child
				// collection.
				if (this.nodes == null || this.nodes.Count == 0)
					return string.Empty;

				using (StringWriter writer = new StringWriter())
				{
					HtmlFormatWriter formatWriter = new HtmlFormatWriter(writer, options: WriteOptions.DisableFormatting);

					formatWriter.WriteInnerHtml(this);
					return writer.ToString();
				}
			}
			set
			{
				if (this.IsVoid)
					throw new InvalidOperationException("Cannot set inner html on void element.");

				if (string.IsNullOrEmpty(value))
				{
					// Empty input drops the collection itself, and the next read of Nodes creates
					// a new empty one.
					this.nodes = null;
					return;
				}

				// Existing children are cleared first so that the parsed fragment replaces them
				// rather than being appended.
				this.Nodes.Clear();
				using (StringCharReader reader = new StringCharReader(value))
				{
					HtmlFormatReader formatReader = new HtmlFormatReader(reader);
					formatReader.ReadElementNodes(this);
				}
			}
		}

		/// <summary>
		/// Gets the all text in the element.
		/// </summary>
		public string InnerText
		{
			get
			{
				StringBuilder builder = new StringBuilder();

				FormatUtility.GetNodeText(this, builder, pre: false);
				return builder.ToString();
			}
		}

		public string Id => this.GetAttributeOrDefault("id");
		public string Class => this.GetAttributeOrDefault("class");
		public string Lang => this.GetAttributeOrDefault("lang");
		public string Style => this.GetAttributeOrDefault("style");
		public bool IsChecked => this.HasAttribute("checked");
		public bool IsDisabled => this.HasAttribute("disabled");
		public bool IsRequired => this.HasAttribute("required");
		public bool IsReadOnly => this.HasAttribute("readonly");

		/// <summary>
		/// For example, class="a  b" yields ["a","b"], and a missing attribute yields the shared
		/// empty array.
		/// </summary>
		public string[] ClassList => this.Class?.Split(classSeparator, StringSplitOptions.RemoveEmptyEntries) ?? nullArray;

		public bool HasAttribute(string name)
		{
			return this.attributes != null && this.attributes.ContainsKey(name);
		}

		public string GetAttribute(string name)
		{
			if (this.attributes != null && this.attributes.TryGetValue(name, out string value))
				return value;

			// Unlike GetAttributeOrDefault, a missing attribute throws instead of returning a
			// fallback.
			throw new InvalidOperationException("Attribute '" + name + "' doesn't exist.");
		}

		public string GetAttributeOrDefault(string name, string defaultValue = null)
		{
			if (this.attributes == null || !this.attributes.TryGetValue(name, out string value))
				return defaultValue;

			return value;
		}

		public double GetAttributeOrDefault(string name, double defaultValue)
		{
			// Parsing uses the invariant culture, so "1.5" reads as 1.5 in any locale; text that
			// does not parse falls back to the default.
			if (this.attributes == null || !this.attributes.TryGetValue(name, out string myValue) || !double.TryParse(myValue, NumberStyles.Float, CultureInfo.InvariantCulture, out double value))
				return defaultValue;

			return value;
		}

		public bool GetAttributeOrDefault(string name, bool defaultValue)
		{
			if (this.attributes == null || !this.attributes.TryGetValue(name, out string value))
				return defaultValue;

			switch (value.ToLowerInvariant())
			{
				case "true":
				case "1":
				case "y":
				case "yes":
					return true;
				case "false":
				case "0":
				case "n":
				case "no":
				// An empty value reads as false; unrecognised text such as "maybe" returns the
				// default.
				case "":
					return false;
				default:
					return defaultValue;
			}
		}

		public void SetAttribute(string name, int value)
		{
			// Invariant formatting keeps the stored text independent of the current culture.
			this.SetAttribute(name, value.ToString(CultureInfo.InvariantCulture));
		}

		public void SetAttribute(string name, string value)
		{
			if (this.attributes == null)
				this.attributes = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

			// Null is stored as an empty string, which HasAttribute reports as present and the
			// bool overload of GetAttributeOrDefault reads as false.
			this.attributes[name] = value ?? string.Empty;
		}

		public void RemoveAttribute(string name)
		{
			if (this.attributes != null)
				this.attributes.Remove(name);
		}

		public void ClearAttributes()
		{
			// Dropping the dictionary means the next SetAttribute allocates a fresh one.
			this.attributes = null;
		}

		public HtmlElementStyle GetStyle()
		{
			// A detached element falls back to StyleContext.Default, and the first result is
			// cached, so attaching the element to a document later does not change it.
			return this.style ?? (this.style = (this.Document?.Context ?? StyleContext.Default).ReadStyle(this));
		}
	}
}
