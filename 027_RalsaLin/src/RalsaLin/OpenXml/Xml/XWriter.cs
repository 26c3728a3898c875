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
		/// Null when built with XWriter(Stream). The val helpers need one of the other
		/// constructors.
		/// </summary>
		readonly string valAttrName;

		public XWriter(Stream stream)
		{
			XmlWriterSettings settings = new XmlWriterSettings()
			{
				CheckCharacters = false
			};
			this.writer = XmlWriter.Create(stream, settings);
			// Writes an XML declaration with standalone="yes".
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

		/// <summary>
		/// The passed writer is owned from here on: Dispose ends the document and disposes it.
		/// </summary>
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

		/// <summary>
		/// Only this overload can skip the XML declaration.
		/// </summary>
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
			this.writer.Flush();
		}

		/// <summary>
		/// Elements without an explicit namespace go in the structured document tags namespace.
		/// </summary>
		public void WriteStartElement(string name)
		{
			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
		}
		public void WriteStartElement(string name, string ns)
		{
			this.writer.WriteStartElement(name, ns);
		}
		/// <summary>
		/// A non-null content is written as the element's text at once, so no attribute can follow it.
		/// </summary>
		public void WriteStartElement(string prefix, string name, string ns, string content)
		{
			this.writer.WriteStartElement(prefix, name, ns);
			if (content != null)
			{
				this.writer.WriteString(content);
			}
		}
		public void WriteEndElement()
		{
			this.writer.WriteEndElement();
		}

		/// <summary>
		/// The value must not be null, because ToString is called on it directly.
		/// </summary>
		public void WriteContent<T>(T value)
		{
			this.writer.WriteString(value.ToString());
		}

		public void WriteElement(string name)
		{
			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteEndElement();
		}
		/// <summary>
		/// Writes the value as a child element named by valAttrName, not as an attribute as
		/// WriteElementValueAttribute does.
		/// </summary>
		public void WriteElement<T>(string name, T content)
		{
			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteElementString(this.valAttrName, XmlNamespaces.WordprocessingMLMain_uri, content.ToString());
			this.writer.WriteEndElement();
		}

		public void WriteAttribute<T>(string name, T value)
		{
			this.writer.WriteAttributeString(name, value.ToString());
		}
		/// <summary>
		/// T must implement IFormattable, or the cast throws. With a null provider the current
		/// culture applies, so 1.5 with "0.00" gives "1.50" or "1,50" depending on the machine.
		/// </summary>
		public void WriteAttribute<T>(string name, T value, string format)
		{
			this.writer.WriteAttributeString(name, ((IFormattable)value).ToString(format, null));
		}

		/// <summary>
		/// A null value writes no attribute at all.
		/// </summary>
		public void WriteAttribute<T>(string name, T? value) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.writer.WriteAttributeString(name, value.ToString());
		}
		public void WriteAttribute<T>(string name, T? value, string format) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.writer.WriteAttributeString(name, ((IFormattable)value.Value).ToString(format, null));
		}

		public void WriteElement<T>(string name, string attributeName, T value)
		{
			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			// The attribute shares the element's namespace, unlike the val helpers, which use the
			// WordprocessingML main namespace.
			this.writer.WriteAttributeString(attributeName, XmlNamespaces.MainStructuredDocumentTags_uri, value.ToString());
			this.writer.WriteEndElement();
		}
		public void WriteElement<T>(string name, string attributeName, T value, string format)
		{
			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteAttributeString(attributeName, XmlNamespaces.MainStructuredDocumentTags_uri, ((IFormattable)value).ToString(format, null));
			this.writer.WriteEndElement();
		}
		public void WriteElementValueAttribute<T>(string name, T value)
		{
			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteAttributeString(this.valAttrName, XmlNamespaces.WordprocessingMLMain_uri, value.ToString());
			this.writer.WriteEndElement();
		}
		/// <summary>
		/// Booleans are written as "on" or "off", never "true" or "false".
		/// </summary>
		public void WriteElementValueAttribute(string name, bool value)
		{
			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteAttributeString(this.valAttrName, XmlNamespaces.WordprocessingMLMain_uri, value ? "on" : "off");
			this.writer.WriteEndElement();
		}
		public void WriteElementValueAttribute(string name, bool? value)
		{
			if (!value.HasValue)
			{
				return;
			}

			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteAttributeString(this.valAttrName, XmlNamespaces.WordprocessingMLMain_uri, value.Value ? "on" : "off");
			this.writer.WriteEndElement();
		}
		public void WriteElementValueAttribute<T>(string name, T? value) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteAttributeString(this.valAttrName, XmlNamespaces.WordprocessingMLMain_uri, value.Value.ToString());
			this.writer.WriteEndElement();
		}
		public void WriteElementValueAttribute<T>(string name, T? value, string format) where T : struct
		{
			if (!value.HasValue)
			{
				return;
			}

			this.writer.WriteStartElement(name, XmlNamespaces.MainStructuredDocumentTags_uri);
			this.writer.WriteAttributeString(this.valAttrName, XmlNamespaces.WordprocessingMLMain_uri, ((IFormattable)value.Value).ToString(format, null));
			this.writer.WriteEndElement();
		}

		/// <summary>
		/// Must follow a start element before any content, since it is written as an attribute.
		/// </summary>
		public void WriteNamespace(string prefix, string @namespace)
		{
			this.writer.WriteAttributeString("xmlns", prefix, null, @namespace);
		}

		/// <summary>
		/// Not escaped: data must already be well-formed XML.
		/// </summary>
		public void WriteRaw(string data)
		{
			this.writer.WriteRaw(data);
		}

		/// <summary>
		/// WriteEndDocument closes any elements still open before the writer is disposed.
		/// </summary>
		public void Dispose()
		{
			this.writer.WriteEndDocument();
			this.writer.Dispose();
		}
	}
}
