/*
 * Parses the "/word/styles.xml" part into a StyleDefinitionsIn collection. Read has the read
 * context open the stream and mark the part as supported, then hands the root element to a private
 * instance. The instance walks the root "styles" element: docDefaults sets the document's default
 * character and paragraph formats, latentStyles is kept as raw XML on the document's preservation
 * data, and each style element becomes a paragraph, character, numbering or table style registered
 * under its id with its basedOn id. After the walk, the styles are added to the document, the
 * format cache receives the default character, paragraph and table styles, and the numbering
 * definitions receive the document's styles. If the callback never runs, Read returns an empty
 * collection.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
	internal sealed class StylesPartReader
	{
		private readonly ReadContext readContext;
		/// <summary>
		/// Accumulates every style read by ReadStyleDefinition; Read hands it out only after the
		/// whole root element has been walked.
		/// </summary>
		private readonly StyleDefinitionsIn styleDefinitions = new StyleDefinitionsIn();

		/// <summary>
		/// The explicit cast yields null when Tag is null, which the latentStyles branch checks
		/// for; a Tag of another type would throw.
		/// </summary>
		private DocumentPreservationData DocumentPreservationData
		{
			get { return (DocumentPreservationData) readContext.Document.Tag; }
		}

		private StylesPartReader(ReadContext readContext)
		{
			this.readContext = readContext;
		}

		public static StyleDefinitionsIn Read(ReadContext readContext)
		{
			// Stays null if the stream callback is never invoked, and the fallback on return then
			// supplies an empty collection.
			StyleDefinitionsIn styleDefinitions = null;
			readContext.ReadStreamAndMarkAsSupported(
				"/word/styles.xml", 
				stream =>
				{
					var reader = new StylesPartReader(readContext);
					XElement.Root(stream, x => reader.ReadStyleDefinitions(x));
					styleDefinitions = reader.styleDefinitions;
				});
			return styleDefinitions ?? new StyleDefinitionsIn();
		}

		private void ReadStyleDefinitions(XElement styles)
		{
			// Any root other than "styles" aborts the read with an exception; children with names
			// not listed below are skipped silently.
			if (styles.Name != "styles")
				throw new InvalidOperationException(Messages.InvalidXmlElement("styles", styles.Name));
			foreach (var child in styles.Elements)
			{
				switch (child.Name)
				{
					case "docDefaults":
						ReadDocumentDefaultParagraphAndRunProperties(child);
						break;
					case "latentStyles":
						var preservationData = DocumentPreservationData;
						if (preservationData != null)
							preservationData.PreservedLatentStyles = child.Xml;
						break;
					case "style":
						ReadStyleDefinition(child);
						break;
				}
			}
			// These steps run only after every child has been read, so AddStyles puts the complete
			// set into the document before the format cache defaults and the numbering styles are
			// taken from it.
			styleDefinitions.AddStyles(readContext.Document);
			readContext.Document.FormatCache.SetDefaultCharacterStyle(styleDefinitions.DefaultCharacter);
			readContext.Document.FormatCache.SetDefaultParagraphStyle(styleDefinitions.DefaultParagraph);
			readContext.Document.FormatCache.SetDefaultTableStyle(styleDefinitions.DefaultTable);
			readContext.NumberingDefinitions.SetStyles(readContext.Document.Styles);
		}

		private void ReadDocumentDefaultParagraphAndRunProperties(XElement docDefaults)
		{
			// Stays null unless a pPrDefault child is present, which decides whether the fallback
			// below applies.
			ParagraphFormatData defaultParagraphFormat = null;
			foreach (var child in docDefaults.Elements)
			{
				switch (child.Name)
				{
					case "rPrDefault":
						// Replaces the document default character format as soon as it is found;
						// without an rPrDefault, the existing default is left untouched.
						readContext.Document.DefaultCharacterFormat = new CharacterFormat(ReadDefaultRunProperties(child));
						break;
					case "pPrDefault":
						defaultParagraphFormat = ReadDefaultParagraphProperties(child);
						break;
				}
			}
			// Without pPrDefault, the fallback is SpaceAfter 8 and 1.08 multiple line spacing; a
			// pPrDefault that has no pPr yields an empty ParagraphFormatData instead, so the
			// fallback is not used then.
			readContext.Document.DefaultParagraphFormat =
				new ParagraphFormat(defaultParagraphFormat ?? new ParagraphFormatData
					{
						SpaceAfter = 8,
						LineSpacing = 1.08,
						LineSpacingRule = LineSpacingRule.Multiple
					});
		}

		private CharacterFormatData ReadDefaultRunProperties(XElement rPrDefault)
		{
			// Only the first rPr child is read, and its change output is discarded here; an
			// rPrDefault without rPr gives an empty format.
			foreach (var child in rPrDefault.Elements)
			{
				if (child.Name == "rPr")
				{
					OpenXmlReaderHelper.CharacterFormatChange characterFormatChange;
					return OpenXmlReaderHelper.ReadCharacterFormatData(child, readContext.Theme, out characterFormatChange);
				}
			}
			return new CharacterFormatData();
		}

		private ParagraphFormatData ReadDefaultParagraphProperties(XElement pPrDefault)
		{
			foreach (var child in pPrDefault.Elements)
			{
				if (child.Name == "pPr")
					return OpenXmlReaderHelper.ReadParagraphFormatData(child, readContext.Theme);
			}
			return new ParagraphFormatData();
		}

		private void ReadStyleDefinition(XElement style)
		{
			// styleId and type come from attributes and everything else from child elements; a
			// missing type maps to Paragraph, and an unknown one throws.
			string styleId = style["styleId"];
			StyleType type = ConvertToStyleType(style["type"]);
			string name = null;
			string aliases = null;
			string basedOn = null;
			string next = null;
			string link = null;
			// Null when the attribute is absent; it is later read as false through
			// GetValueOrDefault.
			bool? defaultValue = style.GetAttribute<bool>("default");
			bool? semiHidden = null;
			bool? unhideWhenUsed = null;
			bool? qFormat = null;
			int? uiPriority = null;
			int? listID = null;
			int? listLevel = null;
			ParagraphFormatData paragraphFormat = null;
			CharacterFormatData characterFormat = null;
			TableFormat tableFormat = null;
			TableRowFormat rowFormat = null;
			TableCellFormat cellFormat = null;
			IList<TableStyleFormat> conditionalFormat = null;
			TextFrameFormatData textFrameFormat = null;
			OpenXmlReaderHelper.CharacterFormatChange characterFormatChange = null;
			OpenXmlReaderHelper.ParagraphFormatChange paragraphFormatChange = null;
			foreach (var child in style.Elements)
			{
				switch (child.Name)
				{
					case "name":
						name = child["val"];
						break;
					case "aliases":
						aliases = child["val"];
						break;
					case "basedOn":
						basedOn = child["val"];
						break;
					case "next":
						next = child["val"];
						break;
					case "link":
						link = child["val"];
						break;
					case "uiPriority":
						uiPriority = child.GetAttribute<int>("val");
						break;
					case "semiHidden":
						// An element without val counts as true, so a bare semiHidden element
						// turns the flag on; unhideWhenUsed and qFormat follow the same rule.
						semiHidden = child.GetAttribute<bool>("val") ?? true;
						break;
					case "unhideWhenUsed":
						unhideWhenUsed = child.GetAttribute<bool>("val") ?? true;
						break;
					case "qFormat":
						qFormat = child.GetAttribute<bool>("val") ?? true;
						break;
					case "pPr":
						// Besides the format, this outputs the list level and id, a text frame
						// format and a paragraph change, all used further down.
						paragraphFormat = OpenXmlReaderHelper.ReadParagraphFormatData(child, readContext.Theme, out listLevel, out listID, out textFrameFormat, out paragraphFormatChange);
						break;
					case "rPr":
						characterFormat = OpenXmlReaderHelper.ReadCharacterFormatData(child, readContext.Theme, out characterFormatChange);
						break;
					case "tblPr":
						tableFormat = OpenXmlReaderHelper.ReadTableFormat(child, true);
						break;
					case "trPr":
						TableRowFormat _;
						// The second output of the row reader is not used for styles.
						rowFormat = OpenXmlReaderHelper.ReadTableRowFormat(child, out _);
						break;
					case "tcPr":
						cellFormat = OpenXmlReaderHelper.ReadTableCellFormat(child);
						break;
					case "tblStylePr":
						// Created lazily, so a style without tblStylePr keeps it null and adds no
						// conditional formats.
						if (conditionalFormat == null)
							conditionalFormat = new List<TableStyleFormat>();
						conditionalFormat.Add(ReadStyleConditionalTableFormattingProperties(child));
						break;
				}
			}
			// Id and name stand in for each other: a style named Heading with no styleId gets id
			// Heading, and one with only styleId X gets name X; with neither, the style is
			// dropped.
			if (string.IsNullOrEmpty(styleId))
				styleId = name;
			var styleName = !string.IsNullOrEmpty(name) ? name : styleId;
			if (string.IsNullOrEmpty(styleName))
				return;
			// The revision is tied to the document and given its prior character format only when
			// both a revision marker and change data were read; otherwise it stays as read.
			if (characterFormat?.FormatRevision != null)
			{
				if (characterFormatChange != null)
				{
					characterFormat.FormatRevision.DocumentModel = readContext.Document;
					characterFormat.FormatRevision.CharacterFormat = new CharacterFormat(characterFormatChange.CharacterFormatData);
				}
			}
			// The same pairing is applied to the paragraph revision and its prior paragraph
			// format.
			if (paragraphFormat?.FormatRevision != null)
			{
				if (paragraphFormatChange != null)
				{
					paragraphFormat.FormatRevision.DocumentModel = readContext.Document;
					paragraphFormat.FormatRevision.ParagraphFormat = new ParagraphFormat(paragraphFormatChange.ParagraphFormatData);
				}
			}
			Style newStyle = null;
			switch (type)
			{
				case StyleType.Paragraph:
					var paragraphStyle = new ParagraphStyle(styleName);
					if (paragraphFormat != null)
						paragraphStyle.ParagraphFormat = new ParagraphFormat(paragraphFormat);
					if (characterFormat != null)
						paragraphStyle.CharacterFormat = new CharacterFormat(characterFormat);
					// Without listID, StyleInstance is set to null; a level outside 0 to 8 is
					// ignored, which leaves ListLevelNumber unchanged.
					if (listID.HasValue || listLevel.HasValue)
					{
						var listFormat = paragraphStyle.ListFormat;
						listFormat.StyleInstance = listID.HasValue ? readContext.NumberingDefinitions.GetNum(listID.Value) : null;
						if (listLevel.HasValue && listLevel.Value >= 0 && listLevel.Value <= 8)
							listFormat.ListLevelNumber = listLevel.Value;
					}
					// Assigned even when null, unlike the format fields above.
					paragraphStyle.TextFrameFormat = textFrameFormat;
					newStyle = paragraphStyle;
					break;
				case StyleType.Character:
					var characterStyle = new CharacterStyle(styleName);
					if (characterFormat != null)
						characterStyle.CharacterFormat = new CharacterFormat(characterFormat);
					newStyle = characterStyle;
					break;
				case StyleType.List:
					OpenXmlReader.ValidateLicense(readContext.Document);
					// A numbering style reuses the style held by its num definition, or the
					// document's NoList style when it is marked default and has no numId.
					if (listID != null)
						newStyle = readContext.NumberingDefinitions.GetNum(listID.Value)?.style;
					else if (defaultValue == true)
						newStyle = readContext.Document.Styles.NoList;
					// Because && binds tighter than ||, a reused style is replaced only when it is
					// null or carries a non-null name that differs from styleId; for example, Name
					// "A" with styleId "B" gives a new ListStyle.
					if (newStyle == null || newStyle.Name != null && newStyle.Name != styleId)
						newStyle = new ListStyle();
					// The name is overwritten with styleName even on a reused style.
					newStyle.Name = styleName;
					break;
				case StyleType.Table:
					TableStyle tableStyle = new TableStyle(styleName);
					if (paragraphFormat != null)
						tableStyle.ParagraphFormat = new ParagraphFormat(paragraphFormat);
					if (characterFormat != null)
						tableStyle.CharacterFormat = new CharacterFormat(characterFormat);
					// Table, row and cell formats are stored as read, while paragraph and
					// character data are wrapped in new format objects.
					if (tableFormat != null)
						tableStyle.TableFormat = tableFormat;
					if (rowFormat != null)
						tableStyle.RowFormat = rowFormat;
					if (cellFormat != null)
						tableStyle.CellFormat = cellFormat;
					if (conditionalFormat != null)
						foreach (var format in conditionalFormat)
							tableStyle.ConditionalFormats.Add(format);
					newStyle = tableStyle;
					break;
			}
			// newStyle is set by every branch, because ConvertToStyleType returns only these four
			// types or throws.
			newStyle.Id = styleId;
			newStyle.Default = defaultValue.GetValueOrDefault();
			newStyle.Aliases = aliases;
			newStyle.Next = next;
			newStyle.Link = link;
			newStyle.UiPriority = uiPriority;
			newStyle.SemiHidden = semiHidden;
			newStyle.UnhideWhenUsed = unhideWhenUsed;
			newStyle.QFormat = qFormat;
			// Registered under styleId with the unresolved basedOn id and the default flag, where
			// an absent default counts as false.
			styleDefinitions.Add(styleId, newStyle, basedOn, defaultValue.GetValueOrDefault());
		}

		private TableStyleFormat ReadStyleConditionalTableFormattingProperties(XElement tblStylePr)
		{
			// The type attribute is required; a missing or unknown value makes
			// ConvertToTableStyleFormatType throw.
			var newTableStyleFormat = new TableStyleFormat(ConvertToTableStyleFormatType(tblStylePr["type"]));
			foreach (var child in tblStylePr.Elements)
			{
				switch (child.Name)
				{
					case "pPr":
						// pPr fills the existing ParagraphFormat in place, whereas the other
						// children replace their format objects.
						OpenXmlReaderHelper.ReadParagraphFormat(child, newTableStyleFormat.ParagraphFormat, readContext.Theme);
						break;
					case "rPr":
						newTableStyleFormat.CharacterFormat = OpenXmlReaderHelper.ReadCharacterFormat(child, readContext.Theme);
						break;
					case "tblPr":
						newTableStyleFormat.TableFormat = OpenXmlReaderHelper.ReadTableFormat(child, true);
						break;
					case "trPr":
						TableRowFormat _;
						newTableStyleFormat.RowFormat = OpenXmlReaderHelper.ReadTableRowFormat(child, out _);
						break;
					case "tcPr":
						newTableStyleFormat.CellFormat = OpenXmlReaderHelper.ReadTableCellFormat(child);
						break;
				}
			}
			return newTableStyleFormat;
		}
		
		private static StyleType ConvertToStyleType(string value)
		{
			switch (value)
			{
				case "character":
					return StyleType.Character;
				case "numbering":
					return StyleType.List;
				// An absent type attribute is read as a paragraph style.
				case null:
				case "paragraph":
					return StyleType.Paragraph;
				case "table":
					return StyleType.Table;
				default:
					throw OpenXmlConvert.NotSupported<StyleType>(value);
			}
		}
		
		private static TableStyleFormatType ConvertToTableStyleFormatType(string value)
		{
			switch (value)
			{
				case "wholeTable":
					return TableStyleFormatType.WholeTable;
				case "firstRow":
					return TableStyleFormatType.FirstRow;
				case "lastRow":
					return TableStyleFormatType.LastRow;
				case "firstCol":
					return TableStyleFormatType.FirstColumn;
				case "lastCol":
					return TableStyleFormatType.LastColumn;
				case "band1Vert":
					return TableStyleFormatType.OddBandedColumns;
				case "band2Vert":
					return TableStyleFormatType.EvenBandedColumns;
				case "band1Horz":
					return TableStyleFormatType.OddBandedRows;
				case "band2Horz":
					return TableStyleFormatType.EvenBandedRows;
				case "neCell":
					return TableStyleFormatType.TopRightCell;
				case "nwCell":
					return TableStyleFormatType.TopLeftCell;
				case "seCell":
					return TableStyleFormatType.BottomRightCell;
				case "swCell":
					return TableStyleFormatType.BottomLeftCell;
				default:
					throw OpenXmlConvert.NotSupported<TableStyleFormatType>(value);
			}
		}
	}
}
