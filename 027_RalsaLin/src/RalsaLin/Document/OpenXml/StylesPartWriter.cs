/*
 * Serializes the document's style collection back into the styles part. Write registers
 * /word/styles.xml with the styles content type and runs WriteStyleDefinitions, which emits the
 * root element with its namespace declarations, then docDefaults, then any preserved latentStyles
 * XML, then one style element per entry of the StyleDefinitionsOut supplied by the write context.
 * Each style element carries its type, id and metadata, followed by property groups that depend on
 * its type, and table styles add one tblStylePr per conditional format. The element and type
 * strings mirror those StylesPartReader accepts, so a read-then-write keeps the same vocabulary.
 */
using System.Collections.Generic;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    /// <summary>
    /// Instances are created only inside Write. Each holds the write context and the style-to-id
    /// map that the context provides.
    /// </summary>
    internal sealed class StylesPartWriter
    {
        private readonly WriteContext writeContext;
        /// <summary>
        /// Pairs each Style with the id it is written under. It is also used to resolve basedOn ids
        /// and is passed to the character and table format writers.
        /// </summary>
        private readonly StyleDefinitionsOut styleDefinitions;
        private DocumentPreservationData DocumentPreservationData => writeContext.Preservation;

        public static void Write(WriteContext writeContext)
        {
            writeContext.WriteOpenXmlPart("styles", "/word/styles.xml", "application/vnd.openxmlformats-officedocument.wordprocessingml.styles+xml", (writer) =>
            {
                // A new helper is made for each callback run, bound to the write context's style
                // definitions.
                var helper = new StylesPartWriter(writeContext, writeContext.StyleDefinitions);
                helper.WriteStyleDefinitions(writer);
            }, true);
        }

        private StylesPartWriter(WriteContext writeContext, StyleDefinitionsOut styleDefinitions)
        {
            this.writeContext = writeContext;
            this.styleDefinitions = styleDefinitions;
        }

        void WriteStyleDefinitions(XWriter writer)
        {
            writer.WriteStartElement("w:styles");
            // Declares the markup-compatibility, relationships, main and Word 2010 namespaces,
            // with w14 marked as ignorable.
            OpenXmlWriterHelper.WriteXmlDeclaration(writer, "xmlns:mc=\"http://schemas.openxmlformats.org/markup-compatibility/2006\"\r\nxmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"\r\nxmlns:w=\"http://schemas.openxmlformats.org/wordprocessingml/2006/main\"\r\nxmlns:w14=\"http://schemas.microsoft.com/office/word/2010/wordml\"\r\nmc:Ignorable=\"w14\"");

            // Children are written in schema order: docDefaults first, then latent styles, then
            // the styles themselves.
            this.WriteDocumentDefaultParagraphAndRunProperties(writer);
            if (this.DocumentPreservationData?.PreservedLatentStyles != null)
            {
                // Written verbatim as captured by StylesPartReader. Nothing is emitted when there
                // is no preservation data or no saved latent styles.
                writer.WriteRaw(this.DocumentPreservationData.PreservedLatentStyles);
            }
            foreach (var style in styleDefinitions.Styles)
            {
                // Key is the Style and Value its id, matching the parameter order of
                // WriteStyleDefinition.
                this.WriteStyleDefinition(writer, style.Key, style.Value);
            }

            writer.WriteEndElement();
        }

        void WriteDocumentDefaultParagraphAndRunProperties(XWriter writer)
        {
            writer.WriteStartElement("w:docDefaults");
            // rPrDefault and pPrDefault are always written, in that order, even when the source
            // document had no docDefaults.
            this.WriteDefaultRunProperties(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(writeContext.Document));
            this.WriteDefaultParagraphProperties(writer, OpenXmlUtilities.GetFormatData<ParagraphFormatData>(writeContext.Document));
            writer.WriteEndElement();
        }

        private void WriteDefaultRunProperties(XWriter writer, CharacterFormatData rPrDefault)
        {
            writer.WriteStartElement("w:rPrDefault");
            OpenXmlWriterHelper.WriteCharacterFormat(writer, rPrDefault, null, styleDefinitions.Styles, false);
            writer.WriteEndElement();
        }

        private void WriteDefaultParagraphProperties(XWriter writer, ParagraphFormatData pPrDefault)
        {
            writer.WriteStartElement("w:pPrDefault");
            // Default paragraph properties are written with Multiple as the line spacing rule and
            // with no list, frame or style context.
            OpenXmlWriterHelper.WriteParagraphFormat(writer, pPrDefault, LineSpacingRule.Multiple, null, null, writeContext, null, null, false, null, null, null);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes attributes first, then metadata elements, then type-specific property groups.
        /// StylesPartReader matches children by name, so it reads them back regardless of order.
        /// </summary>
        private void WriteStyleDefinition(XWriter writer, Style style, string styleId)
        {
            writer.WriteStartElement("w:style");

            // The type string is the inverse of StylesPartReader.ConvertToStyleType.
            writer.WriteAttribute("w:type", ConvertFromStyleType(style.StyleType));
            writer.WriteAttribute("w:styleId", styleId);

            // Only a true default flag is written. Omitting the attribute stands for false, which
            // the reader reads back as false.
            if (style.Default)
            {
                writer.WriteAttribute("w:default", true);
            }

            writer.WriteElementValueAttribute("w:name", style.Name);
            writer.WriteElementValueAttribute("w:aliases", style.Aliases);
            if (style.StyleType != StyleType.List)
            {
                // The base style is looked up by id in the same map used for the styleId
                // attributes, and list styles never get a basedOn element.
                writer.WriteElementValueAttribute("w:basedOn", styleDefinitions.GetStyleId(style.BaseStyle));
            }

            writer.WriteElementValueAttribute("w:next", style.Next);
            writer.WriteElementValueAttribute("w:link", style.Link);
            writer.WriteElementValueAttribute("w:uiPriority", style.UiPriority);
            writer.WriteElementValueAttribute("w:semiHidden", style.SemiHidden);
            writer.WriteElementValueAttribute("w:unhideWhenUsed", style.UnhideWhenUsed);
            writer.WriteElementValueAttribute("w:qFormat", style.QFormat);

            switch (style.StyleType)
            {
                // Paragraph styles pass their list data and text frame, which table styles and
                // conditional formats leave null. Their character properties are written against
                // the document's empty character format.
                case StyleType.Paragraph:
                    {
                        ParagraphStyle paragraphStyle = (ParagraphStyle)style;
                        OpenXmlWriterHelper.WriteParagraphFormat(writer, OpenXmlUtilities.GetFormatData<ParagraphFormatData>(paragraphStyle),
                            paragraphStyle.ParagraphFormat.LineSpacingRule, paragraphStyle.listFormatData,
                            null, writeContext, null, null, false, null, paragraphStyle.TextFrameFormat, null);

                        OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(paragraphStyle),
                            style.Document.FormatCache.EmptyCharacterFormatData, styleDefinitions.Styles, false);
                    }
                    break;
                case StyleType.Character:
                    // Character styles write run properties only, taken through IFormatProvider.
                    OpenXmlWriterHelper.WriteCharacterFormat(writer, ((IFormatProvider<CharacterFormatData>)style).Item, style.Document.FormatCache.EmptyCharacterFormatData, styleDefinitions.Styles, false);
                    break;
                // Table style properties are written as paragraph, run, table, row and cell
                // groups, followed by one tblStylePr per conditional format in collection order.
                case StyleType.Table:
                    {
                        TableStyle tableStyle = (TableStyle)style;
                        OpenXmlWriterHelper.WriteParagraphFormat(writer, OpenXmlUtilities.GetFormatData<ParagraphFormatData>(tableStyle),
                            tableStyle.ParagraphFormat.LineSpacingRule, null, null, writeContext, null, null, false, null, null, null);

                        OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(tableStyle),
                            style.Document.FormatCache.EmptyCharacterFormatData, styleDefinitions.Styles, false);

                        OpenXmlWriterHelper.WriteTableFormat(writer, null, tableStyle.TableFormat, OpenXmlUtilities.GetFormatData<TableFormatData>(tableStyle),
                            styleDefinitions.Styles, true, false);

                        OpenXmlWriterHelper.WriteTableRowFormat(writer, OpenXmlUtilities.GetFormatData<TableRowFormatData>(tableStyle),
                            tableStyle.Document.FormatCache.EmptyTableRowFormatData, null, false);

                        OpenXmlWriterHelper.WriteTableCellFormat(writer, null, tableStyle.CellFormat, OpenXmlUtilities.GetFormatData<TableCellFormatData>(tableStyle), null,
                            tableStyle.Document.FormatCache.EmptyTableCellFormatData, null, false);

                        foreach (TableStyleFormat conditionalStyle in tableStyle.ConditionalFormats)
                        {
                            this.WriteStyleConditionalTableFormattingProperties(writer, conditionalStyle);
                        }
                    }
                    break;
                case StyleType.List:
                    {
                        // The document's NoList style is written without properties. Any other
                        // list style gets pPr/numPr with the numId from the numbering definitions,
                        // which StylesPartReader resolves back to the style through GetNum.
                        if (style != writeContext.Document.Styles.NoList)
                        {
                            writer.WriteStartElement("w:pPr");

                            writer.WriteStartElement("w:numPr");
                            writer.WriteElementValueAttribute("w:numId", writeContext.NumberingDefinitions.GetNumId((ListStyle)style));
                            writer.WriteEndElement();

                            writer.WriteEndElement();
                        }
                    }
                    break;
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes one conditional format with its type attribute and the same property groups as a
        /// table style, using the document's empty formats as the bases.
        /// </summary>
        private void WriteStyleConditionalTableFormattingProperties(XWriter writer, TableStyleFormat tblStylePr)
        {
            writer.WriteStartElement("w:tblStylePr");

            writer.WriteAttribute("w:type", ConvertFromTableStyleFormatType(tblStylePr.FormatType));

            OpenXmlWriterHelper.WriteParagraphFormat(writer, OpenXmlUtilities.GetFormatData<ParagraphFormatData>(tblStylePr),
                tblStylePr.ParagraphFormat.LineSpacingRule, null, null, writeContext, null, null, false, null, null, null);

            OpenXmlWriterHelper.WriteCharacterFormat(writer, OpenXmlUtilities.GetFormatData<CharacterFormatData>(tblStylePr),
                writeContext.Document.FormatCache.EmptyCharacterFormatData, styleDefinitions.Styles, false);

            OpenXmlWriterHelper.WriteTableFormat(writer, null, tblStylePr.TableFormat, OpenXmlUtilities.GetFormatData<TableFormatData>(tblStylePr), styleDefinitions.Styles,
                false, false);

            OpenXmlWriterHelper.WriteTableRowFormat(writer, OpenXmlUtilities.GetFormatData<TableRowFormatData>(tblStylePr),
                writeContext.Document.FormatCache.EmptyTableRowFormatData, null, false);

            OpenXmlWriterHelper.WriteTableCellFormat(writer, null, tblStylePr.CellFormat,
                OpenXmlUtilities.GetFormatData<TableCellFormatData>(tblStylePr), null, writeContext.Document.FormatCache.EmptyTableCellFormatData, null, false);

            writer.WriteEndElement();
        }

        /// <summary>
        /// Inverse of StylesPartReader.ConvertToStyleType; any value outside the four style types
        /// throws.
        /// </summary>
        static string ConvertFromStyleType(StyleType value)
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
            }
            throw OpenXmlConvert.NotSupported<StyleType>(value);
        }

        /// <summary>
        /// Inverse of StylesPartReader.ConvertToTableStyleFormatType, covering the same thirteen
        /// values.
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
            }
            throw OpenXmlConvert.NotSupported<TableStyleFormatType>(value);
        }
    }
}
