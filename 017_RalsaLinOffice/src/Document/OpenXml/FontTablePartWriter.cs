/*
 * Builds the /word/fontTable.xml part: three fixed font entries written as raw XML, then one entry
 * for each embedded font in the document. Each embedded face has its first 32 bytes XORed with a
 * fresh GUID key, is stored as its own .odttf part, and is linked from the font table by a
 * relationship whose id and file number share the running fontIndex. The relationships gathered
 * while the fonts are written are emitted afterwards, inside the same callback passed to
 * WriteOpenXmlPart.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Office.Documents.Internal;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.OpenXml.Preservation;

namespace RalsaLin.Office.Document.OpenXml {
	class FontTablePartWriter {
		readonly WriteContext writeContext;
		/// <summary>
		/// Filled by WriteEmbedFont during WriteFonts and written out by Write once WriteFonts has
		/// finished.
		/// </summary>
		readonly IList<KeyValuePair<string, Relationship>> rels = new List<KeyValuePair<string, Relationship>>();
		/// <summary>
		/// Starts at 1 and rises by one per embedded face across all fonts. The first face gets
		/// rId1 and font1.odttf, the next rId2 and font2.odttf.
		/// </summary>
		int fontIndex = 1;

		FontTablePartWriter(WriteContext writeContext) {
			this.writeContext = writeContext;
		}

		void WriteFonts(XWriter writer) {
			writer.WriteStartElement("w:fonts");
			OpenXmlWriterHelper.WriteXmlDeclaration(writer,
				"xmlns:mc=\"http://schemas.openxmlformats.org/markup-compatibility/2006\"\r\nxmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"\r\nxmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"\r\nxmlns:w14=\"http://schemas.microsoft.com/office/word/2010/wordml\"\r\nmc:Ignorable=\"w14\"");

			writer.WriteRaw("<w:font w:name=\"Calibri\"><w:panose1 w:val=\"020F0502020204030204\"/><w:charset w:val=\"EE\"/><w:family w:val=\"swiss\"/><w:pitch w:val=\"variable\"/><w:sig w:usb0=\"E10002FF\" w:usb1=\"4000ACFF\" w:usb2=\"00000009\" w:usb3=\"00000000\" w:csb0=\"0000019F\" w:csb1=\"00000000\"/></w:font>");
			writer.WriteRaw("<w:font w:name=\"Times New Roman\"><w:panose1 w:val=\"02020603050405020304\"/><w:charset w:val=\"EE\"/><w:family w:val=\"roman\"/><w:pitch w:val=\"variable\"/><w:sig w:usb0=\"E0002AFF\" w:usb1=\"C0007841\" w:usb2=\"00000009\" w:usb3=\"00000000\" w:csb0=\"000001FF\" w:csb1=\"00000000\"/></w:font>");
			writer.WriteRaw("<w:font w:name=\"Cambria\"><w:panose1 w:val=\"02040503050406030204\"/><w:charset w:val=\"EE\"/><w:family w:val=\"roman\"/><w:pitch w:val=\"variable\"/><w:sig w:usb0=\"E00002FF\" w:usb1=\"400004FF\" w:usb2=\"00000000\" w:usb3=\"00000000\" w:csb0=\"0000019F\" w:csb1=\"00000000\"/></w:font>");

			foreach (var embeddedFont in writeContext.Document.EmbeddedFonts)
				WriteFont(writer, embeddedFont);

			writer.WriteEndElement();
		}

		void WriteFont(XWriter writer, FontInfo fontInfo) {
			writer.WriteStartElement("w:font");
			writer.WriteAttribute("w:name", fontInfo.Name);

			// Optional properties are written only when present.
			if (fontInfo.AltName != null)
				writer.WriteElement("w:altName", "w:val", fontInfo.AltName);
			if (fontInfo.Panose1 != null)
				writer.WriteElement("w:panose1", "w:val", fontInfo.Panose1);
			if (fontInfo.Charset != null)
				writer.WriteElement("w:charset", "w:val", fontInfo.Charset);
			if (fontInfo.Family != null)
				writer.WriteElement("w:family", "w:val", fontInfo.Family);
			if (fontInfo.NotTrueType)
				writer.WriteElement("w:notTrueType", "w:val", "1");
			if (fontInfo.Pitch != null)
				writer.WriteElement("w:pitch", "w:val", fontInfo.Pitch);

			// Each of up to four faces becomes a separate part with its own index.
			this.WriteEmbedFont(writer, "w:embedRegular", fontInfo.Regular);
			this.WriteEmbedFont(writer, "w:embedBold", fontInfo.Bold);
			this.WriteEmbedFont(writer, "w:embedItalic", fontInfo.Italic);
			this.WriteEmbedFont(writer, "w:embedBoldItalic", fontInfo.BoldItalic);

			writer.WriteEndElement();
		}

		void WriteEmbedFont(XWriter writer, string elementName, byte[] fontBytes) {
			// A missing face is skipped without using up an index.
			if (fontBytes == null)
				return;

			string guid;
			// Changes fontBytes in place, so the caller's array ends up altered. An array shorter
			// than 32 bytes throws IndexOutOfRangeException.
			ObfuscateFont(fontBytes, out guid);

			var relativePath = String.Format(CultureInfo.InvariantCulture, "/word/fonts/font{0}.odttf", this.fontIndex);
			writeContext.PackageWriter.CreatePart(relativePath, "application/vnd.openxmlformats-officedocument.obfuscatedFont", stream => {
				stream.Write(fontBytes, 0, fontBytes.Length);
			}, true);
			// The relationship target drops the "/word/" prefix, giving for example
			// "fonts/font1.odttf".
			rels.Add(new KeyValuePair<string, Relationship>("rId" + this.fontIndex.ToString(CultureInfo.InvariantCulture), new Relationship(relativePath.Substring("/word/".Length), "http://schemas.openxmlformats.org/officeDocument/2006/relationships/font", false)));
	
			writer.WriteStartElement(elementName);
			writer.WriteAttribute("r:id", "rId" + this.fontIndex.ToString(CultureInfo.InvariantCulture));
			writer.WriteAttribute("w:subsetted", true);
			// The GUID that was used as the key is written in braces.
			writer.WriteAttribute("w:fontKey", "{" + guid + "}");
			writer.WriteEndElement();

			this.fontIndex++;
		}

		static void ObfuscateFont(byte[] font, out string guid) {
			guid = Guid.NewGuid().ToString();

			// The hyphens are removed to leave 32 hex digits. Each pair is parsed into a byte and
			// stored in reverse order, so the first pair becomes byte 15.
			var guidString = guid.Replace("-", "");
			var guidBytes = new byte[16];
			for (var j = 0; j < guidBytes.Length; j++)
				guidBytes[guidBytes.Length - j - 1] = Convert.ToByte(guidString.Substring(j * 2, 2), 16);

			const int squareLength = 32;
			// Only the first 32 bytes are changed, with the 16 key bytes used twice (j % 16).
			// Applying the same key again restores the original bytes.
			for (var j = 0; j < squareLength; j++)
				font[j] ^= guidBytes[j % guidBytes.Length];
		}

		public static void Write(WriteContext writeContext) {
			writeContext.WriteOpenXmlPart("fontTable", "/word/fontTable.xml", "application/vnd.openxmlformats-officedocument.wordprocessingml.fontTable+xml", writer => {
				var strategy = new FontTablePartWriter(writeContext);
				strategy.WriteFonts(writer);
				// Runs after WriteFonts, because rels is only filled while the fonts are being
				// written.
				writeContext.WriteRelationships(strategy.rels, "/word/fontTable.xml");
			}, true);
		}
	}
}
