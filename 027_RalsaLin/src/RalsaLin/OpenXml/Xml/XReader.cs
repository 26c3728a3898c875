using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;

namespace RalsaLin.OpenXml.Xml
{
	/// <summary>
	/// Wrapper class around the .NET XmlReader for easier reading and less code.
	/// </summary>
	internal sealed class XReader : IDisposable
	{
		/// <summary>
		/// Static settings shared by every reader: comments and processing instructions are
		/// dropped, whitespace nodes are kept. Clone before changing them.
		/// </summary>
		static readonly char[] whitespace = {' ', '\r', '\n', '\t'};
		static readonly XmlReaderSettings settings = new XmlReaderSettings
		{
			IgnoreComments = true,
			IgnoreProcessingInstructions = true,
			IgnoreWhitespace = false
		};

		readonly XmlReader reader;
		bool suspendNextRead;

		public XReader(Stream stream)
		{
			this.reader = XmlReader.Create(stream, settings);
		}

		public XReader(string text, bool preserveWhitespace)
		{
			XmlReaderSettings currentSettings = settings;

			if (preserveWhitespace)
			{
				currentSettings = currentSettings.Clone();
				currentSettings.IgnoreWhitespace = false;
			}

			this.reader = XmlReader.Create(new StringReader(text), currentSettings);
		}

		public XReader(XmlReader reader)
		{
			// Cloned so that turning off character checking for a wrapped reader does not change
			// the settings shared by the other constructors.
			XmlReaderSettings currentSettings = settings.Clone();
			currentSettings.CheckCharacters = false;
			this.reader = XmlReader.Create(reader, currentSettings);
		}

		public string LocalName
		{
			get { return this.reader.LocalName; }
		}
		public XmlNodeType NodeType
		{
			get { return this.reader.NodeType; }
		}
		public int Depth
		{
			get { return this.reader.Depth; }
		}
		public bool IsEmptyElement
		{
			get { return this.reader.IsEmptyElement; }
		}

		/// <summary>
		/// The next Read returns true without moving. This lets a caller that has already moved
		/// onto the next node pass it back to a loop that calls Read.
		/// </summary>
		public void SuspendNextRead()
		{
			this.suspendNextRead = true;
		}
		/// <summary>
		/// Any pending suspended read is used up first, so a reader already on an element stays
		/// there.
		/// </summary>
		public void ReadToFirstElement()
		{
			do
			{
				this.Read();
			}
			while (this.NodeType != XmlNodeType.Element);
		}

		public bool Read()
		{
			if (this.suspendNextRead)
			{
				this.suspendNextRead = false;
				return true;
			}

			return this.reader.Read();
		}
		public string ReadString()
		{
			return this.reader.ReadString();
		}
		/// <summary>
		/// Enumerate to the end: the reader returns to the element only after the last attribute,
		/// and stopping early leaves it on an attribute.
		/// </summary>
		public IEnumerable<KeyValuePair<string, string>> GetAttributes()
		{
			for (int i = 0; i < this.reader.AttributeCount; i++)
			{
				this.reader.MoveToAttribute(i);
				yield return new KeyValuePair<string, string>(this.reader.LocalName, this.reader.Value);
			}

			this.reader.MoveToElement();
		}

		public string GetAttribute(string attributeName)
		{
			return this.reader.GetAttribute(attributeName);
		}

		public string ReadOuterXml()
		{
			return this.reader.ReadOuterXml();
		}

		public void Dispose()
		{
			this.reader.Dispose();
		}
	}
}
