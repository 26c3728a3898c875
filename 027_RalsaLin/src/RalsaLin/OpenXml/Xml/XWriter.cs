/*
 * Writes XML through an XmlWriter, with the public constructors starting a standalone document and
 * Close or Dispose ending it. Each start element is held with its attributes until the next write
 * of any kind, then emitted with a namespace resolved from a stack of scopes, one per open
 * element. The whole-element helpers open, attribute and close an element in one call; the
 * nullable overloads write nothing for null.
 */
using System;
using System.IO;
using System.Xml;

namespace RalsaLin.OpenXml.Xml
{
	/// <summary>
	/// Wrapper class around XmlWriter for easier writing and less code.
	/// </summary>
	internal sealed class XWriter : IDisposable
	{
		readonly XmlWriter writer;
		/// <summary>
		/// Attribute name used by WriteElementValueAttribute: "w:val" for prefix "w", plain "val"
		/// when an XmlWriter is given without a prefix, which leaves it in no namespace.
		/// </summary>
		readonly string valAttrName;

		public XWriter(Stream stream)
		{
			XmlWriterSettings settings = new XmlWriterSettings()
			{
				CheckCharacters = false
			};
			this.writer = XmlWriter.Create(stream, settings);
			// Passing true writes the XML declaration with standalone="yes".
			this.writer.WriteStartDocument(true);
		}

		public XWriter(Stream stream, string defaultNamespacePrefix)
		{
			XmlWriterSettings settings = new XmlWriterSettings()
			{
				CheckCharacters = false
			};
			this.writer = XmlWriter.Create(stream, settings);
			this.writer.WriteStartDocument(true);
			this.valAttrName = defaultNamespacePrefix + ":val";
		}

		public XWriter(XmlWriter writer)
		{
			this.writer = writer;
			this.valAttrName = "val";
			this.writer.WriteStartDocument(true);
		}

		public XWriter(XmlWriter writer, string defaultNamespacePrefix)
		{
			this.writer = writer;
			this.writer.WriteStartDocument(true);
			this.valAttrName = defaultNamespacePrefix + ":val";
		}

		XWriter(XmlWriter writer, string defaultNamespacePrefix, bool writeStartDocument)
		{
			this.writer = writer;
			if (writeStartDocument)
			{
				this.writer.WriteStartDocument(true);
			}
			this.valAttrName = defaultNamespacePrefix + ":val";
		}

		public static XWriter Create(Stream stream)
		{
			return new XWriter(stream);
		}

		/// <summary>
		/// Same as Dispose: ends the document and closes the writer.
		/// </summary>
		public void Close()
		{
			this.Dispose();
		}

		public void Flush()
		{
			this.WritePendingStartElement();
			this.writer.Flush();
		}

		/// <summary>
		/// The callers name elements and attributes as they stand in the file ("w:p", "w:val",
		/// "xmlns:w"), and declare the namespaces as attributes of the element that opens them
		/// ("xmlns:w" after "w:document"). An element is therefore held until its attributes are
		/// in; it is then written with the namespace that its prefix has in the declarations of
		/// it and its ancestors (an unprefixed name takes the declared default namespace, or none).
		/// </summary>
		public void WriteStartElement(string name)
		{
			this.WriteStartElement(name, null);
		}
		public void WriteStartElement(string name, string ns)
		{
			// The previously held element is written before the new scope is pushed, so its lookup
			// and its attributes stay with it.
			this.WritePendingStartElement();
			this.pendingElement = name;
			this.pendingNamespace = ns;
			// Pushed while the element is held, so WriteNamespace calls that follow record their
			// prefixes here and the element's own name can resolve against them.
			this.scopes.Add(new System.Collections.Generic.Dictionary<string, string>());
		}
		/// <summary>
		/// A non-null content is written as the element's text at once, so no attribute can follow it.
		/// </summary>
		public void WriteStartElement(string prefix, string name, string ns, string content)
		{
			// An empty or null prefix leaves the name unprefixed; prefix "w" and name "t" give
			// "w:t".
			this.WriteStartElement(string.IsNullOrEmpty(prefix) ? name : prefix + ":" + name, ns);
			if (content != null)
			{
				this.WritePendingStartElement();
				this.writer.WriteString(content);
			}
		}
		public void WriteEndElement()
		{
			this.WritePendingStartElement();
			this.writer.WriteEndElement();
			// Drops the closed element's declarations; every WriteStartElement needs one matching
			// WriteEndElement to keep this stack in step with the writer's.
			this.scopes.RemoveAt(this.scopes.Count - 1);
		}

		public void WriteContent<T>(T value)
		{
			this.WritePendingStartElement();
			this.writer.WriteString(value.ToString());
		}

		public void WriteElement(string name)
		{
			this.WriteStartElement(name);
			this.WriteEndElement();
		}
		/// <summary>
		/// Writes the value as the element's text (e.g. &lt;wp:posOffset&gt;0&lt;/wp:posOffset&gt;).
		/// </summary>
		public void WriteElement<T>(string name, T content)
		{
			this.WriteStartElement(name);
			this.WriteContent(content);
			this.WriteEndElement();
		}

		public void WriteAttribute<T>(string name, T value)
		{
			this.AddAttribute(name, value.ToString());
		}
		public void WriteAttribute<T>(string name, T value, string format)
		{
			// The cast throws InvalidCastException when T is not IFormattable; the null provider
			// lets the current culture format it.
			this.AddAttribute(name, ((IFormattable)value).ToString(format, null));
		}

		public void WriteAttribute<T>(string name, T? value) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.AddAttribute(name, value.ToString());
		}
		public void WriteAttribute<T>(string name, T? value, string format) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.AddAttribute(name, ((IFormattable)value.Value).ToString(format, null));
		}

		public void WriteElement<T>(string name, string attributeName, T value)
		{
			this.WriteStartElement(name);
			this.AddAttribute(attributeName, value.ToString());
			this.WriteEndElement();
		}
		public void WriteElement<T>(string name, string attributeName, T value, string format)
		{
			this.WriteStartElement(name);
			this.AddAttribute(attributeName, ((IFormattable)value).ToString(format, null));
			this.WriteEndElement();
		}
		public void WriteElementValueAttribute<T>(string name, T value)
		{
			this.WriteElement(name, this.valAttrName, value);
		}
		public void WriteElementValueAttribute(string name, bool value)
		{
			// Booleans become "on" or "off", so "w:b" with true under prefix "w" writes <w:b
			// w:val="on" />.
			this.WriteElement(name, this.valAttrName, value ? "on" : "off");
		}
		public void WriteElementValueAttribute(string name, bool? value)
		{
			if (!value.HasValue)
			{
				return;
			}

			this.WriteElement(name, this.valAttrName, value.Value ? "on" : "off");
		}
		public void WriteElementValueAttribute<T>(string name, T? value) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.WriteElement(name, this.valAttrName, value.Value);
		}
		public void WriteElementValueAttribute<T>(string name, T? value, string format) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.WriteElement(name, this.valAttrName, value.Value, format);
		}

		public void WriteNamespace(string prefix, string @namespace)
		{
			this.AddAttribute("xmlns:" + prefix, @namespace);
		}

		public void WriteRaw(string data)
		{
			this.WritePendingStartElement();
			this.writer.WriteRaw(data);
		}

		public void Dispose()
		{
			// The held element is written before the document ends so it is not lost;
			// WriteEndDocument closes any elements still open.
			this.WritePendingStartElement();
			this.writer.WriteEndDocument();
			this.writer.Dispose();
		}

		const string XmlnsNamespace = "http://www.w3.org/2000/xmlns/";
		const string XmlNamespace = "http://www.w3.org/XML/1998/namespace";

		/// <summary>The namespace declarations of each open element, by prefix ("" for the default).</summary>
		readonly System.Collections.Generic.List<System.Collections.Generic.Dictionary<string, string>> scopes = new System.Collections.Generic.List<System.Collections.Generic.Dictionary<string, string>>();
		/// <summary>
		/// Attributes of the held element in the order given, written together with it.
		/// </summary>
		readonly System.Collections.Generic.List<System.Collections.Generic.KeyValuePair<string, string>> pendingAttributes = new System.Collections.Generic.List<System.Collections.Generic.KeyValuePair<string, string>>();
		/// <summary>
		/// Name of the held element, prefix included; null when none is held, which decides how
		/// AddAttribute and Flush behave.
		/// </summary>
		string pendingElement;
		string pendingNamespace;

		void AddAttribute(string name, string value)
		{
			if (this.pendingElement == null)
			{
				// After content the writer itself refuses the attribute.
				SplitName(name, out string attributePrefix, out string attributeLocalName);
				this.writer.WriteAttributeString(attributePrefix, attributeLocalName, attributePrefix == null ? null : this.LookupNamespace(attributePrefix), value);
				return;
			}
			if (name == "xmlns")
			{
				// "xmlns" sets the default namespace, stored under the key "" in the held
				// element's scope.
				this.scopes[this.scopes.Count - 1][string.Empty] = value;
			}
			else if (name.StartsWith("xmlns:", StringComparison.Ordinal))
			{
				// Substring(6) skips "xmlns:", so "xmlns:w" records prefix "w".
				this.scopes[this.scopes.Count - 1][name.Substring(6)] = value;
			}
			// Declarations stay in the list as well, since they still have to be written as
			// attributes.
			this.pendingAttributes.Add(new System.Collections.Generic.KeyValuePair<string, string>(name, value));
		}

		void WritePendingStartElement()
		{
			if (this.pendingElement == null)
			{
				return;
			}
			SplitName(this.pendingElement, out string prefix, out string localName);
			// An explicit namespace wins; otherwise "w:p" under an "xmlns:w" declaration takes
			// that URI, while an unprefixed name with no default in scope gets null and is written
			// in the empty namespace.
			string ns = this.pendingNamespace ?? this.LookupNamespace(prefix ?? string.Empty);
			this.pendingElement = null;
			this.writer.WriteStartElement(prefix, localName, ns ?? string.Empty);
			// Declarations go first so each prefix is bound in the writer before any attribute
			// that uses it.
			foreach (var attribute in this.pendingAttributes)
			{
				if (attribute.Key == "xmlns")
				{
					this.writer.WriteAttributeString("xmlns", attribute.Value);
				}
				else if (attribute.Key.StartsWith("xmlns:", StringComparison.Ordinal))
				{
					// Giving the xmlns namespace makes the writer treat this as a prefix
					// declaration.
					this.writer.WriteAttributeString("xmlns", attribute.Key.Substring(6), XmlnsNamespace, attribute.Value);
				}
			}
			foreach (var attribute in this.pendingAttributes)
			{
				if (attribute.Key == "xmlns" || attribute.Key.StartsWith("xmlns:", StringComparison.Ordinal))
				{
					continue;
				}
				SplitName(attribute.Key, out string attributePrefix, out string attributeLocalName);
				// An unprefixed attribute is in no namespace, whatever the default is.
				this.writer.WriteAttributeString(attributePrefix, attributeLocalName, attributePrefix == null ? null : this.LookupNamespace(attributePrefix), attribute.Value);
			}
			this.pendingAttributes.Clear();
		}

		/// <summary>The namespace that the innermost declaration gives the prefix; null where none does.</summary>
		string LookupNamespace(string prefix)
		{
			if (prefix == "xml")
			{
				return XmlNamespace;
			}
			for (int i = this.scopes.Count - 1; i >= 0; i--)
			{
				if (this.scopes[i].TryGetValue(prefix, out string ns))
				{
					return ns;
				}
			}
			// An undeclared prefix is an error, while an undeclared default simply means no
			// namespace.
			if (prefix.Length != 0)
			{
				throw new InvalidOperationException("The namespace prefix '" + prefix + "' is not declared.");
			}
			return null;
		}

		static void SplitName(string name, out string prefix, out string localName)
		{
			// Only the first colon splits: "w:val" gives "w" and "val", and "val" gives a null
			// prefix.
			int colon = name.IndexOf(':');
			prefix = colon < 0 ? null : name.Substring(0, colon);
			localName = colon < 0 ? name : name.Substring(colon + 1);
		}
	}
}
