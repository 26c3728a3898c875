/*
 * Serializes the document's numbering definitions into the /word/numbering.xml part of a
 * WordprocessingML package. Write skips the part when there are no definitions; otherwise a new
 * writer instance emits picture bullets, abstract numbering definitions and numbering instances,
 * then writes the relationships gathered along the way. The class is also the drawing context for
 * picture bullets, so images and charts saved while the VML is written add their relationships to
 * its shared list. One level writer serves both abstract definitions and the level overrides
 * inside numbering instances.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Collections;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.OpenXml.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml {
	sealed class NumberingPartWriter : IDrawingWriterContext {
		readonly WriteContext writeContext;
		readonly NumberingDefinitionsOut numberingDefinitions;
		/// <summary>
		/// Relationships collected by SavePictureStream and WriteExcelChart while picture bullets
		/// are drawn; they are written out only after the XML body is finished.
		/// </summary>
		readonly IList<KeyValuePair<string, Relationship>> rels = new List<KeyValuePair<string, Relationship>>();
		/// <summary>
		/// Maps saved picture paths to relationship ids; within this class it is handed only to
		/// SavePictureStream.
		/// </summary>
		readonly IDictionary<string, string> pathToRid = new Dictionary<string, string>();

		/// <summary>
		/// Exposes the list that drawing code fills, the same one later passed to
		/// WriteRelationships.
		/// </summary>
		public IList<KeyValuePair<string, Relationship>> Relationships {
			get { return rels; }
		}

		/// <summary>
		/// Drawing output goes to the package writer's stream held by the write context.
		/// </summary>
		public Stream Stream {
			get { return writeContext.PackageWriter.Stream; }
		}

		/// <summary>
		/// An empty numbering set produces no part at all. The delegate creates a fresh instance,
		/// so each part starts with an empty relationship list.
		/// </summary>
		public static void Write(WriteContext writeContext) {
			if (writeContext.NumberingDefinitions.IsEmpty)
				return;

			writeContext.WriteOpenXmlPart("numbering", "/word/numbering.xml", "application/vnd.openxmlformats-officedocument.wordprocessingml.numbering+xml", delegate (XWriter writer) {
				var writerContext = new NumberingPartWriter(writeContext, writeContext.NumberingDefinitions);
				writerContext.WriteNumberingDefinitions(writer);

				// This must run after WriteNumberingDefinitions, because rels is only filled while
				// the picture bullets are drawn.
				writeContext.WriteRelationships(writerContext.rels, "/word/numbering.xml");
			}, true);
		}

		NumberingPartWriter(WriteContext writeContext, NumberingDefinitionsOut numberingDefinitions) {
			this.writeContext = writeContext;
			this.numberingDefinitions = numberingDefinitions;
		}

		/// <summary>
		/// The chart is saved with an empty map of existing relationships, and the new relationship
		/// is added to this part's rels.
		/// </summary>
		string IDrawingWriterContext.WriteExcelChart(Chart chart) {
			return writeContext.SaveChart(chart, rels, ReadOnlyDictionary<string, Relationship>.Empty);
		}

		void WriteNumberingDefinitions(XWriter writer) {
			writer.WriteStartElement("w:numbering");
			OpenXmlWriterHelper.WriteXmlDeclaration(writer, @"xmlns:wpc=""http://schemas.microsoft.com/office/word/2010/wordprocessingCanvas""
xmlns:mc=""http://schemas.openxmlformats.org/markup-compatibility/2006""
xmlns:o=""urn:schemas-microsoft-com:office:office""
xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""
xmlns:m=""http://schemas.openxmlformats.org/officeDocument/2006/math""
xmlns:v=""urn:schemas-microsoft-com:vml""
xmlns:wp14=""http://schemas.microsoft.com/office/word/2010/wordprocessingDrawing""
xmlns:wp=""http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing""
xmlns:w10=""urn:schemas-microsoft-com:office:word""
xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""
xmlns:w14=""http://schemas.microsoft.com/office/word/2010/wordml""
xmlns:wpg=""http://schemas.microsoft.com/office/word/2010/wordprocessingGroup""
xmlns:wpi=""http://schemas.microsoft.com/office/word/2010/wordprocessingInk""
xmlns:wne=""http://schemas.microsoft.com/office/word/2006/wordml""
xmlns:wps=""http://schemas.microsoft.com/office/word/2010/wordprocessingShape""
mc:Ignorable=""w14 wp14""");

			// The WordprocessingML schema requires w:numbering children in this sequence:
			// numPicBullet, then abstractNum, then num. Reordering these loops would produce an
			// invalid part.
			foreach (var definition in numberingDefinitions.NumPicBullets)
				WritePictureNumberingSymbolDefinition(writer, definition.Value, definition.Key);

			foreach (var definition in numberingDefinitions.AbstractNums)
				WriteAbstractNumberingDefinition(writer, definition.Value, definition.Key);

			foreach (var definition in numberingDefinitions.Nums)
				WriteNumberingDefinitionInstance(writer, definition.Value, definition.Key);

			writer.WriteEndElement();
		}

		/// <summary>
		/// The bullet picture is drawn as VML with this instance as context, so any image it stores
		/// registers its relationship in rels.
		/// </summary>
		void WritePictureNumberingSymbolDefinition(XWriter writer, int numPicBulletId, Picture numPicBullet) {
			writer.WriteStartElement("w:numPicBullet");
			writer.WriteAttribute("w:numPicBulletId", numPicBulletId);

			DrawingWriter.Write(writer, numPicBullet, this, MarkupLanguage.VML);

			writer.WriteEndElement();
		}

		void WriteAbstractNumberingDefinition(XWriter writer, int abstractNumId, ListStyle abstractNum) {
			writer.WriteStartElement("w:abstractNum");
			writer.WriteAttribute("w:abstractNumId", abstractNumId);
			// nsid and tmpl are written as eight uppercase hex digits, e.g. 255 becomes
			// "000000FF".
			writer.WriteElementValueAttribute("w:nsid", abstractNum.Identifier, "X8");
			writer.WriteElementValueAttribute("w:multiLevelType", ConvertFromListStyleType(abstractNum.ListType));
			writer.WriteElementValueAttribute("w:tmpl", abstractNum.TemplateCode, "X8");
			writer.WriteElementValueAttribute("w:name", abstractNum.ListName);
			// styleLink is looked up from the list style itself, while numStyleLink below comes
			// from its base style.
			writer.WriteElementValueAttribute("w:styleLink", writeContext.StyleDefinitions.GetStyleId(abstractNum));
			writer.WriteElementValueAttribute("w:numStyleLink", writeContext.StyleDefinitions.GetStyleId(abstractNum.BaseStyle));

			// The array index is the level number, and null entries are skipped. With entries only
			// at 0 and 2, the output has ilvl 0 and ilvl 2 and no ilvl 1.
			for (int i = 0; i < abstractNum.lvl.Length; i++) {
				ListLevelFormatData lvl = abstractNum.lvl[i];
				if (lvl != null)
					WriteNumberingLevelDefinition(writer, i, lvl);
			}

			writer.WriteEndElement();
		}

		void WriteNumberingLevelDefinition(XWriter writer, int ilvl, ListLevelFormatData lvl) {
			writer.WriteStartElement("w:lvl");
			writer.WriteAttribute("w:ilvl", ilvl);
			writer.WriteAttribute("w:tplc", lvl.Tplc, "X8");
			writer.WriteAttribute("w:tentative", lvl.Tentative);

			writer.WriteElementValueAttribute("w:start", lvl.Start);

			// numFmt is written when any of the three fields is set. The value prefers the raw
			// NumFmtVal string, then the converted NumFmt. When only NumFmtFormat is present, it
			// falls back to "bullet".
			if (lvl.NumFmtVal != null || lvl.NumFmt != null || lvl.NumFmtFormat != null) {
				writer.WriteStartElement("w:numFmt");
				writer.WriteAttribute("w:val", lvl.NumFmtVal ?? ConvertFromNumberStyle(lvl.NumFmt ?? NumberStyle.Bullet));
				writer.WriteAttribute("w:format", lvl.NumFmtFormat);
				writer.WriteEndElement();
			}

			writer.WriteElementValueAttribute("w:lvlRestart", lvl.LvlRestart);
			writer.WriteElementValueAttribute("w:pStyle", writeContext.StyleDefinitions.GetStyleId(lvl.PStyle));
			writer.WriteElementValueAttribute("w:isLgl", lvl.IsLgl);
			writer.WriteElementValueAttribute("w:suff", ConvertFromListTrailingCharacter(lvl.Suff));

			// lvlText is emitted when either the text or the null flag is present, so a level can
			// carry only the null attribute.
			if (lvl.LvlText != null || lvl.LvlTextNull != null) {
				writer.WriteStartElement("w:lvlText");
				writer.WriteAttribute("w:val", lvl.LvlText);
				writer.WriteAttribute("w:null", lvl.LvlTextNull);
				writer.WriteEndElement();
			}

			if (lvl.LvlPicBullet != null)
				writer.WriteElementValueAttribute("w:lvlPicBulletId", numberingDefinitions.GetNumPicBulletId(lvl.LvlPicBullet));

			if (lvl.LvlJc != null)
				writer.WriteElementValueAttribute("w:lvlJc", OpenXmlConvert.FromHorizontalAlignment(lvl.LvlJc.Value));

			if (lvl.PPr != null)
				OpenXmlWriterHelper.WriteParagraphFormat(writer, lvl.PPr, LineSpacingRule.AtLeast, null, null, writeContext, null, null, false, null, null, null);

			if (lvl.RPr != null)
				OpenXmlWriterHelper.WriteCharacterFormat(writer, lvl.RPr, null, writeContext.StyleDefinitions.Styles, false);

			// Preserved raw XML is appended verbatim as the last content of the level, after the
			// paragraph and run properties.
			var preservedData = lvl.Tag as Preservation.PreservedListLevelData;
			if (preservedData != null)
				writer.WriteRaw(preservedData.Content);

			writer.WriteEndElement();
		}

		/// <summary>
		/// The abstractNumId is resolved from the instance's style through the same numbering
		/// definitions that assigned ids in the abstractNum loop.
		/// </summary>
		void WriteNumberingDefinitionInstance(XWriter writer, int numId, ListStyleInstance num) {
			writer.WriteStartElement("w:num");
			writer.WriteAttribute("w:numId", numId);
			writer.WriteElementValueAttribute("w:abstractNumId", numberingDefinitions.GetAbstractNumId(num.style));

			// As with abstract levels, the index is the level number and null overrides are
			// skipped.
			for (int i = 0; i < num.lvlOverride.Length; i++) {
				ListLevelOverride lvlOverride = num.lvlOverride[i];
				if (lvlOverride != null)
					WriteNumberingLevelDefinitionOverride(writer, i, lvlOverride.startOverride, lvlOverride.lvl);
			}

			writer.WriteEndElement();
		}

		/// <summary>
		/// An override can carry a start value, a full replacement level, or both; the replacement
		/// level reuses the abstract level writer with the same ilvl.
		/// </summary>
		void WriteNumberingLevelDefinitionOverride(XWriter writer, int ilvl, int? startOverride, ListLevelFormatData lvl) {
			writer.WriteStartElement("w:lvlOverride");
			writer.WriteAttribute("w:ilvl", ilvl);
			writer.WriteElementValueAttribute("w:startOverride", startOverride);

			if (lvl != null)
				WriteNumberingLevelDefinition(writer, ilvl, lvl);

			writer.WriteEndElement();
		}

		/// <summary>
		/// A null value maps to null, and any enum value not listed throws through
		/// OpenXmlConvert.NotSupported.
		/// </summary>
		static string ConvertFromListStyleType(ListStyleType? value) {
			if (value == null)
				return null;

			switch (value.Value) {
				case ListStyleType.SingleLevel: return "singleLevel";
				case ListStyleType.MultiLevel: return "multilevel";
				case ListStyleType.HybridMultiLevel: return "hybridMultilevel";
				default: throw OpenXmlConvert.NotSupported(value.Value);
			}
		}

		/// <summary>
		/// Public so other writers can reuse the mapping. It takes a non-nullable value, so every
		/// call yields a string or throws for an unlisted style.
		/// </summary>
		public static string ConvertFromNumberStyle(NumberStyle value) {
			switch (value) {
				case NumberStyle.Decimal: return "decimal";
				case NumberStyle.UpperRoman: return "upperRoman";
				case NumberStyle.LowerRoman: return "lowerRoman";
				case NumberStyle.UpperLetter: return "upperLetter";
				case NumberStyle.LowerLetter: return "lowerLetter";
				case NumberStyle.Bullet: return "bullet";
				case NumberStyle.None: return "none";
				case NumberStyle.Chicago: return "chicago";
				case NumberStyle.JapaneseCounting: return "japaneseCounting";
				case NumberStyle.DecimalZero: return "decimalZero";
				case NumberStyle.ChineseCounting: return "chineseCounting";
				default: throw OpenXmlConvert.NotSupported(value);
			}
		}

		/// <summary>
		/// Like ConvertFromListStyleType, a null value maps to null and unlisted values throw.
		/// </summary>
		static string ConvertFromListTrailingCharacter(ListTrailingCharacter? value) {
			if (value == null)
				return null;

			switch (value.Value) {
				case ListTrailingCharacter.Tab: return "tab";
				case ListTrailingCharacter.Space: return "space";
				case ListTrailingCharacter.Nothing: return "nothing";
				default: throw OpenXmlConvert.NotSupported(value.Value);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IDictionary<string, string> IDrawingWriterContext.VmlShapeTypes {
			get { return writeContext.VmlShapeTypes; }
		}

		/// <summary>
		/// Drawing ids come from the write context's shared id manager rather than a counter local
		/// to this part.
		/// </summary>
		int IDrawingWriterContext.GetNextAvailableDrawingId() {
			return writeContext.DrawingIdManager.GetNextAvailableId();
		}

		/// <summary>
		/// Picture streams are saved through the write context, recording the path-to-id mapping in
		/// pathToRid and the new relationship in rels.
		/// </summary>
		string IDrawingWriterContext.SavePictureStream(Picture picture) {
			return writeContext.SavePictureStream(picture, pathToRid, rels, ReadOnlyDictionary<string, Relationship>.Empty);
		}

		void IDrawingWriterContext.WriteTextBoxContentBlocks(XWriter writer, BlockCollection textBoxBlocks) {
		}
	}
}
