/*
 * Serializes the document's styles into the "/word/styles.xml" part. Write registers the part and
 * its content type, then builds an instance over the write context's StyleDefinitionsOut. Inside
 * w:styles, the output order is namespace declarations, docDefaults taken from the document's
 * character and paragraph format data, any latent styles preserved raw while reading, and then one
 * w:style per entry in styleDefinitions.Styles. Each style writes its common attributes and child
 * elements, followed by format blocks chosen by its type; table styles add one w:tblStylePr per
 * conditional format. The type and conditional-format mappings are the inverses of those in
 * StylesPartReader.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
	internal sealed class StylesPartWriter
	{
		private readonly WriteContext writeContext;
		/// <summary>
		/// Supplies the style-to-id map used for each style's basedOn id, and its Styles are passed
		/// on to the character and table format helpers.
		/// </summary>
		private readonly StyleDefinitionsOut styleDefinitions;

		private DocumentPreservationData DocumentPreservationData
		{
			get { return writeContext.Preservation; }
		}

		private StylesPartWriter(WriteContext writeContext, StyleDefinitionsOut styleDefinitions)
		{
			this.writeContext = writeContext;
			this.styleDefinitions = styleDefinitions;
		}

		public static void Write(WriteContext writeContext)
		{
			writeContext.WriteOpenXmlPart(
				"styles",
				"/word/styles.xml",
				"application/vnd.openxmlformats-officedocument.wordprocessingml.styles+xml",
				writer =>
				{
					var writerWriter = new StylesPartWriter(writeContext, writeContext.StyleDefinitions);
					writerWriter.WriteStyleDefinitions(writer);
				},
				true);
		}

		private void WriteStyleDefinitions(XWriter writer)
		{
			writer.WriteStartElement("w:styles");
			// Namespace declarations follow the start tag, and w14 is marked ignorable under
			// markup compatibility so that consumers which do not know it may skip it.
			OpenXmlWriterHelper.WriteXmlDeclaration(
				writer,
				@"xmlns:mc=""http://schemas.openxmlformats.org/markup-compatibility/2006""
xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""
xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""
xmlns:w14=""http://schemas.microsoft.com/office/word/2010/wordml""
mc:Ignorable=""w14""");
			WriteDocumentDefaultParagraphAndRunProperties(writer);
			var preservationData = DocumentPreservationData;
			// Latent styles are written verbatim between docDefaults and the styles; missing
			// preservation data or a missing latent block writes nothing.
			if (preservationData?.PreservedLatentStyles != null)
				writer.WriteRaw(preservationData.PreservedLatentStyles);
			// pair.Key is the Style and pair.Value its id, which matches WriteStyleDefinition's
			// parameter order.
			foreach (var pair in styleDefinitions.Styles)
				WriteStyleDefinition(writer, pair.Key, pair.Value);
			writer.WriteEndElement();
		}

		private void WriteDocumentDefaultParagraphAndRunProperties(XWriter writer)
		{
			// docDefaults is written on every call, even when the document default formats carry
			// no values.
			writer.WriteStartElement("w:docDefaults");
			WriteDefaultRunProperties(writer, writeContext.Document.GetFormatData<CharacterFormatData>());
			WriteDefaultParagraphProperties(writer, writeContext.Document.GetFormatData<ParagraphFormatData>());
			writer.WriteEndElement();
		}

		private void WriteDefaultRunProperties(XWriter writer, CharacterFormatData rPrDefault)
		{
			writer.WriteStartElement("w:rPrDefault");
			// Unlike the style blocks further down, no empty base format is passed here.
			OpenXmlWriterHelper.WriteCharacterFormat(writer, rPrDefault, null, styleDefinitions.Styles, false);
			writer.WriteEndElement();
		}

		private void WriteDefaultParagraphProperties(XWriter writer, ParagraphFormatData pPrDefault)
		{
			writer.WriteStartElement("w:pPrDefault");
			// Multiple is passed as the line spacing rule instead of being taken from a format
			// object; the remaining options are null or false.
			OpenXmlWriterHelper.WriteParagraphFormat(
				writer,
				pPrDefault,
				LineSpacingRule.Multiple,
				null,
				null,
				writeContext,
				null,
				null,
				false,
				null,
				null,
				null);
			writer.WriteEndElement();
		}

		private void WriteStyleDefinition(XWriter writer, Style style, string styleId)
		{
			writer.WriteStartElement("w:style");
			// type comes first and styleId second; w:default is written only when the style's
			// Default flag is true.
			writer.WriteAttribute("w:type", ConvertFromStyleType(style.StyleType));
			writer.WriteAttribute("w:styleId", styleId);
			if (style.Default)
				writer.WriteAttribute("w:default", true);
			writer.WriteElementValueAttribute("w:name", style.Name);
			writer.WriteElementValueAttribute("w:aliases", style.Aliases);
			// Numbering styles get no basedOn; other styles write the id that styleDefinitions
			// maps their base style to.
			if (style.StyleType != StyleType.List)
				writer.WriteElementValueAttribute("w:basedOn", styleDefinitions.GetStyleId(style.BaseStyle));
			writer.WriteElementValueAttribute("w:next", style.Next);
			writer.WriteElementValueAttribute("w:link", style.Link);
			writer.WriteElementValueAttribute("w:uiPriority", style.UiPriority);
			writer.WriteElementValueAttribute("w:semiHidden", style.SemiHidden);
			writer.WriteElementValueAttribute("w:unhideWhenUsed", style.UnhideWhenUsed);
			writer.WriteElementValueAttribute("w:qFormat", style.QFormat);
			switch (style.StyleType)
			{
				case StyleType.Paragraph:
					var paragraphStyle = (ParagraphStyle) style;
					OpenXmlWriterHelper.WriteParagraphFormat(
						writer,
						paragraphStyle.GetFormatData<ParagraphFormatData>(),
						paragraphStyle.ParagraphFormat.LineSpacingRule,
						paragraphStyle.listFormatData,
						null,
						writeContext,
						null,
						null,
						false,
						null,
						paragraphStyle.TextFrameFormat,
						null);
					// Character data is written against the cache's empty character format data,
					// not against null as in docDefaults.
					OpenXmlWriterHelper.WriteCharacterFormat(
						writer,
						paragraphStyle.GetFormatData<CharacterFormatData>(),
						style.Document.FormatCache.EmptyCharacterFormatData,
						styleDefinitions.Styles,
						false);
					break;
				case StyleType.Character:
					OpenXmlWriterHelper.WriteCharacterFormat(
						writer,
						((IFormatProvider<CharacterFormatData>) style).Item,
						style.Document.FormatCache.EmptyCharacterFormatData,
						styleDefinitions.Styles,
						false);
					break;
				case StyleType.Table:
					var tableStyle = (TableStyle) style;
					OpenXmlWriterHelper.WriteParagraphFormat(
						writer,
						tableStyle.GetFormatData<ParagraphFormatData>(),
						tableStyle.ParagraphFormat.LineSpacingRule,
						null,
						null,
						writeContext,
						null,
						null,
						false,
						null,
						null,
						null);
					OpenXmlWriterHelper.WriteCharacterFormat(
						writer,
						tableStyle.GetFormatData<CharacterFormatData>(),
						style.Document.FormatCache.EmptyCharacterFormatData,
						styleDefinitions.Styles,
						false);
					// Table styles pass true as the sixth argument, while conditional formats pass
					// false for it.
					OpenXmlWriterHelper.WriteTableFormat(
						writer,
						null,
						tableStyle.TableFormat,
						tableStyle.GetFormatData<TableFormatData>(),
						styleDefinitions.Styles,
						true,
						false);
					OpenXmlWriterHelper.WriteTableRowFormat(
						writer,
						tableStyle.GetFormatData<TableRowFormatData>(),
						tableStyle.Document.FormatCache.EmptyTableRowFormatData,
						null,
						false);
					OpenXmlWriterHelper.WriteTableCellFormat(
						writer,
						null,
						tableStyle.CellFormat,
						tableStyle.GetFormatData<TableCellFormatData>(),
						null,
						tableStyle.Document.FormatCache.EmptyTableCellFormatData,
						null,
						false);
					// One w:tblStylePr is written per conditional format, in list order.
					foreach (var item in tableStyle.ConditionalFormats)
						WriteStyleConditionalTableFormattingProperties(writer, item);
					break;
				case StyleType.List:
					// The shared NoList style is written without pPr; any other numbering style
					// points to its numId through w:pPr/w:numPr, which the reader resolves back
					// through GetNum.
					if (!ReferenceEquals(style, writeContext.Document.Styles.NoList))
					{
						writer.WriteStartElement("w:pPr");
						writer.WriteStartElement("w:numPr");
						writer.WriteElementValueAttribute(
							"w:numId",
							writeContext.NumberingDefinitions.GetNumId(((ListStyle) style)));
						writer.WriteEndElement();
						writer.WriteEndElement();
					}
					break;
			}
			writer.WriteEndElement();
		}

		private void WriteStyleConditionalTableFormattingProperties(XWriter writer, TableStyleFormat tblStylePr)
		{
			writer.WriteStartElement("w:tblStylePr");
			// Blocks follow the order pPr, rPr, table, row and then cell format, the same order
			// the style itself uses.
			writer.WriteAttribute("w:type", ConvertFromTableStyleFormatType(tblStylePr.FormatType));
			OpenXmlWriterHelper.WriteParagraphFormat(
				writer,
				tblStylePr.GetFormatData<ParagraphFormatData>(),
				tblStylePr.ParagraphFormat.LineSpacingRule,
				null,
				null,
				writeContext,
				null,
				null,
				false,
				null,
				null,
				null);
			OpenXmlWriterHelper.WriteCharacterFormat(
				writer,
				tblStylePr.GetFormatData<CharacterFormatData>(),
				writeContext.Document.FormatCache.EmptyCharacterFormatData,
				styleDefinitions.Styles,
				false);
			OpenXmlWriterHelper.WriteTableFormat(
				writer,
				null,
				tblStylePr.TableFormat,
				tblStylePr.GetFormatData<TableFormatData>(),
				styleDefinitions.Styles,
				false,
				false);
			OpenXmlWriterHelper.WriteTableRowFormat(
				writer,
				tblStylePr.GetFormatData<TableRowFormatData>(),
				writeContext.Document.FormatCache.EmptyTableRowFormatData,
				null,
				false);
			OpenXmlWriterHelper.WriteTableCellFormat(
				writer,
				null,
				tblStylePr.CellFormat,
				tblStylePr.GetFormatData<TableCellFormatData>(),
				null,
				writeContext.Document.FormatCache.EmptyTableCellFormatData,
				null,
				false);
			writer.WriteEndElement();
		}
		
		/// <summary>
		/// Inverse of ConvertToStyleType: List maps to "numbering", and any other unlisted value
		/// throws.
		/// </summary>
		private static string ConvertFromStyleType(StyleType value)
		{
			switch (value)
			{
				case StyleType.Character:
					return "character";
				case StyleType.List:
					return "numbering";
				case StyleType.Paragraph:
					return "paragraph";
				case StyleType.Table:
					return "table";
				default:
					throw OpenXmlConvert.NotSupported(value);
			}
		}
		
		/// <summary>
		/// Inverse of ConvertToTableStyleFormatType: band1 and band2 are the odd and even bands,
		/// and the compass prefixes name the corner cells.
		/// </summary>
		private static string ConvertFromTableStyleFormatType(TableStyleFormatType value)
		{
			switch (value)
			{
				case TableStyleFormatType.WholeTable:
					return "wholeTable";
				case TableStyleFormatType.FirstRow:
					return "firstRow";
				case TableStyleFormatType.LastRow:
					return "lastRow";
				case TableStyleFormatType.FirstColumn:
					return "firstCol";
				case TableStyleFormatType.LastColumn:
					return "lastCol";
				case TableStyleFormatType.OddBandedColumns:
					return "band1Vert";
				case TableStyleFormatType.EvenBandedColumns:
					return "band2Vert";
				case TableStyleFormatType.OddBandedRows:
					return "band1Horz";
				case TableStyleFormatType.EvenBandedRows:
					return "band2Horz";
				case TableStyleFormatType.TopRightCell:
					return "neCell";
				case TableStyleFormatType.TopLeftCell:
					return "nwCell";
				case TableStyleFormatType.BottomRightCell:
					return "seCell";
				case TableStyleFormatType.BottomLeftCell:
					return "swCell";
				default:
					throw OpenXmlConvert.NotSupported(value);
			}
		}
	}
}
