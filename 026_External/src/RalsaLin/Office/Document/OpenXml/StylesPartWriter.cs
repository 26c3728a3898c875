/*
 * Serialises a document's styles into the styles part. Write first assigns every paragraph and
 * character style an id through StyleDefinitionsOut, and skips the part entirely when there are
 * none. Otherwise it creates the part stream and writes a styles element: docDefaults first, then
 * one style element per mapped style. Each style element combines the format objects with the raw
 * XML kept as preserved content at read time, so properties the formats do not model still reach
 * the output. basedOn references go through the same id map, so a base style must be in that map
 * as well.
 */
namespace RalsaLin.Office.Document.OpenXml
{
    using System.Diagnostics;
    using External.Xml;
    using RalsaLin.Office.Document.OpenXml.Packaging;
    using RalsaLin.Office.Document.StyleImplementation;
    using RalsaLin.Office.Document.Tables;

    internal sealed class StylesPartWriter
    {
        private readonly WriteContext writeContext;
        private readonly StyleDefinitionsOut styleDefinitions;

        /// <summary>
        /// The whole part is written in one pass through a single XWriter. Namespaces is false in
        /// its settings, and the namespace declarations are written explicitly in
        /// WriteStyleDefinitions.
        /// </summary>
        public static void Write(WriteContext writeContext)
        {
            var styleDefinitions = new StyleDefinitionsOut();
            styleDefinitions.AddStyles(writeContext.Document.Styles);

            // With no mapped styles no styles part is created at all, not even one carrying only
            // docDefaults.
            if (styleDefinitions.Styles.Count == 0)
            {
                return;
            }

            var writer = new StylesPartWriter(writeContext, styleDefinitions);
            var stream = writeContext.CreateUnmarkedPartStream(PartDetail.Styles.RelationshipType, PartDetail.Styles.FileName);
            var xWriter = XWriter.Create(stream, new XWriterSettings
            {
                Indent = true,
                PreserveWhitespace = false,
                CheckCharacters = false,
                Namespaces = false
            });
            xWriter.WriteStartDocument(standalone: true);
            writer.WriteStyleDefinitions(xWriter);
            xWriter.WriteEndDocument();
            xWriter.Flush();
            // Flush runs before the writer and then the stream are disposed, so output buffered in
            // the writer reaches the part stream before it closes.
            xWriter.Dispose();
            stream.Dispose();
        }

        private StylesPartWriter(WriteContext writeContext, StyleDefinitionsOut styleDefinitions)
        {
            this.writeContext = writeContext;
            this.styleDefinitions = styleDefinitions;
        }

        private void WriteStyleDefinitions(XWriter writer)
        {
            writer.WriteStartElement(PackageReader.W + "styles");
            // The declarations go on the root element, so every element written below can use
            // these namespaces.
            writer.WriteNamespaceDeclaration(PackageReader.S);
            writer.WriteNamespaceDeclaration(PackageReader.W);
            writer.WriteNamespaceDeclaration(PackageReader.Omml);

            // docDefaults is always written, and it comes ahead of every style element.
            WriteDocumentDefaultParagraphAndRunProperties(writer);

            // Styles are written in the dictionary's enumeration order; each key is the style
            // object and each value is its assigned id.
            foreach (var styleId in styleDefinitions.Styles)
            {
                WriteStyleDefinition(writer, styleId.Key, styleId.Value);
            }

            writer.WriteEndElement();
        }

        private void WriteDocumentDefaultParagraphAndRunProperties(XWriter writer)
        {
            // We DO NOT want to clone the default paragraph and character format because then changes to the default format will not
            // reflect in subsequent openxml conversions.
            var pPrDefault = writeContext.Document.Format.Paragraph;
            var rPrDefault = writeContext.Document.Format.Character;

            writer.WriteStartElement(PackageReader.W + "docDefaults");
            // rPrDefault is written before pPrDefault, and each wraps the format's output in an
            // rPr or pPr element.
            WriteDefaultRunProperties(writer, rPrDefault);
            WriteDefaultParagraphProperties(writer, pPrDefault);
            writer.WriteEndElement();
        }

        private void WriteDefaultRunProperties(XWriter writer, CharacterFormatData rPrDefault)
        {
            writer.WriteStartElement(PackageReader.W + "rPrDefault");
            writer.WriteStartElement(PackageReader.W + "rPr");
            // The format writes its content inside the open rPr element; every format below is
            // written the same way, between a start and an end element.
            rPrDefault.WriteAsWriteContainer(writer, writeContext);
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        private void WriteDefaultParagraphProperties(XWriter writer, ParagraphFormatData pPrDefault)
        {
            writer.WriteStartElement(PackageReader.W + "pPrDefault");
            writer.WriteStartElement(PackageReader.W + "pPr");
            pPrDefault.WriteAsWriteContainer(writer, writeContext);
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes one style element. The type, id, name and optional basedOn come first, then the
        /// preserved content of the style element, then the property elements for the style's type.
        /// </summary>
        private void WriteStyleDefinition(XWriter writer, Style style, string styleId)
        {
            writer.WriteStartElement(PackageReader.W + "style");
            // ConvertFromStyleType returns null for a type other than the three it handles.
            writer.WriteAttributeString(PackageReader.W + "type", ConvertFromStyleType(style.Type));
            writer.WriteAttributeString(PackageReader.W + "styleId", styleId);
            writer.WriteElementString(PackageReader.W + "name", style.Name);
            if (style.BasedOnStyle != null)
            {
                // GetStyleId asserts that the base was mapped in Write. A base missing from the
                // map fails the assertion, and the dictionary indexer then throws
                // KeyNotFoundException.
                writer.WriteElementString(PackageReader.W + "basedOn", styleDefinitions.GetStyleId(style.BasedOnStyle));
            }

            writer.WritePreservedContent(style.PreservedContent.StyleDefinition);
            switch (style.Type)
            {
                case StyleType.Paragraph:
                    var pStyle = (ParagraphStyle)style;
                    // pPr is opened when the format has content or raw pPr was preserved at read
                    // time, and both are written inside it, parsed properties first.
                    if (pStyle.ParagraphFormat.HasContent(writeContext) || pStyle.PreservedContent.ParagraphProperties != null)
                    {
                        writer.WriteStartElement(PackageReader.W + "pPr");
                        pStyle.ParagraphFormat.WriteAsWriteContainer(writer, writeContext);
                        writer.WritePreservedContent(pStyle.PreservedContent.ParagraphProperties);
                        writer.WriteEndElement();
                    }

                    // rPr follows pPr under the same rule, built from the character format and the
                    // preserved run properties.
                    if (pStyle.CharacterFormat.HasContent(writeContext) || pStyle.PreservedContent.RunProperties != null)
                    {
                        writer.WriteStartElement(PackageReader.W + "rPr");
                        pStyle.CharacterFormat.WriteAsWriteContainer(writer, writeContext);
                        writer.WritePreservedContent(pStyle.PreservedContent.RunProperties);
                        writer.WriteEndElement();
                    }

                    break;
                case StyleType.Character:
                    var cStyle = (CharacterStyle)style;
                    // A character style carries only rPr, opened under the same rule as for
                    // paragraph styles.
                    if (cStyle.CharacterFormat.HasContent(writeContext) || cStyle.PreservedContent.RunProperties != null)
                    {
                        writer.WriteStartElement(PackageReader.W + "rPr");
                        cStyle.CharacterFormat.WriteAsWriteContainer(writer, writeContext);
                        writer.WritePreservedContent(cStyle.PreservedContent.RunProperties);
                        writer.WriteEndElement();
                    }

                    break;
                case StyleType.Table:
                    var tStyle = (TableStyle)style;
                    // Every conditional format is written, each as its own tblStylePr, before
                    // tblPr.
                    foreach (var formatType in tStyle.TableFormat.StyleFormats)
                    {
                        WriteStyleConditionalTableFormattingProperties(writer, formatType);
                    }

                    // tblPr holds the table format and the preserved table properties.
                    if (tStyle.TableFormat.HasContent(writeContext) || tStyle.PreservedContent.TableProperties != null)
                    {
                        writer.WriteStartElement(PackageReader.W + "tblPr");
                        tStyle.TableFormat.WriteAsWriteContainer(writer, writeContext, TableSection.Default);
                        writer.WritePreservedContent(tStyle.PreservedContent.TableProperties);
                        writer.WriteEndElement();
                    }

                    // trPr is opened when any of the paragraph, character or cell formats has
                    // content, but only the row format and preserved row content are written inside it.
                    var writeTrPr = tStyle.TableRowFormat.HasContent(writeContext) || tStyle.TableCellFormat.HasContent(writeContext, true) ||
                        tStyle.ParagraphFormat.HasContent(writeContext) || tStyle.CharacterFormat.HasContent(writeContext) ||
                        tStyle.PreservedContent.TableRowProperties != null;
                    // Only the row format and the preserved row properties are written inside
                    // trPr.
                    if (writeTrPr)
                    {
                        writer.WriteStartElement(PackageReader.W + "trPr");
                        tStyle.TableRowFormat.WriteAsWriteContainer(writer, writeContext, TableSection.Default);
                        writer.WritePreservedContent(tStyle.PreservedContent.TableRowProperties);
                        writer.WriteEndElement();
                    }

                    // tcPr is opened when the cell, paragraph or character format has content or
                    // raw cell properties were preserved; the paragraph and character formats are
                    // nested inside it.
                    var writeTcPr = tStyle.TableCellFormat.HasContent(writeContext) ||
                        tStyle.ParagraphFormat.HasContent(writeContext) || tStyle.CharacterFormat.HasContent(writeContext) ||
                        tStyle.PreservedContent.TableCellProperties != null;
                    if (writeTcPr)
                    {
                        writer.WriteStartElement(PackageReader.W + "tcPr");
                        tStyle.TableCellFormat.WriteAsWriteContainer(writer, writeContext, TableSection.Default);
                        writer.WritePreservedContent(tStyle.PreservedContent.TableCellProperties);
                        // pPr inside tcPr is opened when the paragraph or character format has
                        // content, and rPr is written inside that pPr rather than beside it.
                        if (tStyle.ParagraphFormat.HasContent(writeContext) || tStyle.CharacterFormat.HasContent(writeContext))
                        {
                            writer.WriteStartElement(PackageReader.W + "pPr");
                            tStyle.ParagraphFormat.WriteAsWriteContainer(writer, writeContext);
                            writer.WritePreservedContent(tStyle.PreservedContent.ParagraphProperties);
                            if (tStyle.CharacterFormat.HasContent(writeContext) || tStyle.PreservedContent.RunProperties != null)
                            {
                                writer.WriteStartElement(PackageReader.W + "rPr");
                                tStyle.CharacterFormat.WriteAsWriteContainer(writer, writeContext);
                                writer.WritePreservedContent(tStyle.PreservedContent.RunProperties);
                                writer.WriteEndElement();
                            }

                            writer.WriteEndElement();
                        }

                        writer.WriteEndElement();
                    }

                    break;
                default:
                    Debug.Assert(false, "Unsupported OpenXml style type");
                    break;
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes a single conditional format: the type attribute, an optional cnfStyle, then rPr,
        /// trPr, tblPr and tcPr, each only when its format has content, and last the preserved
        /// element.
        /// </summary>
        private void WriteStyleConditionalTableFormattingProperties(XWriter writer, TableStyleFormat tblStylePr)
        {
            writer.WriteStartElement(PackageReader.W + "tblStylePr");
            var t = ConvertFromTableStyleFormatType(tblStylePr.Condition);
            // A condition with no mapping fails this assertion.
            Debug.Assert(t != null, "Unsupported conditional style type.");
            writer.WriteAttributeString(PackageReader.W + "type", t);
            // cnfStyle is written only when some flag is set or Style differs from None, and each
            // attribute inside it carries one value.
            if (tblStylePr.ColumnOfMultipleStylesEffects || tblStylePr.ColumnsAtEndsOfTableEffectsEnabled ||
                tblStylePr.Style != ConditionalFormattingRestrictions.None || tblStylePr.FirstColumnOfMultipleStylesEffects ||
                tblStylePr.LastColumnEffectsEnabled || tblStylePr.FirstRowEffectsEnabled ||
                tblStylePr.FirstRowOfMultipleStylesEffects || tblStylePr.LastRowOfMultipleStylesEffects ||
                tblStylePr.LastRowEffectsEnabled || tblStylePr.FirstRowInterleavingStripeEnabled ||
                tblStylePr.UniformStripingOfRowBandsEnabled || tblStylePr.FirstColumnInterleavingStripeEnabled ||
                tblStylePr.UniformStripingOfColumnBandsEnabled)
            {
                writer.WriteStartElement(PackageReader.W + "cnfStyle");
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "evenVBand", tblStylePr.ColumnOfMultipleStylesEffects);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "oddVBand", tblStylePr.ColumnsAtEndsOfTableEffectsEnabled);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "evenHBand", tblStylePr.Style);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "oddHBand", tblStylePr.FirstColumnOfMultipleStylesEffects);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "lastColumn", tblStylePr.LastColumnEffectsEnabled);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "firstColumn", tblStylePr.FirstRowEffectsEnabled);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "firstRowLastColumn", tblStylePr.FirstRowOfMultipleStylesEffects);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "firstRowFirstColumn", tblStylePr.LastRowOfMultipleStylesEffects);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "lastRowLastColumn", tblStylePr.LastRowEffectsEnabled);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "lastRowFirstColumn", tblStylePr.FirstRowInterleavingStripeEnabled);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "nwCell", tblStylePr.UniformStripingOfRowBandsEnabled);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "neCell", tblStylePr.FirstColumnInterleavingStripeEnabled);
                writer.WriteAttributeStringFlagsForEnable(PackageReader.W + "swCell", tblStylePr.UniformStripingOfColumnBandsEnabled);
                writer.WriteEndElement();
            }

            // An empty condition writes only its type attribute, plus its preserved element when
            // that is set.
            if (tblStylePr.CharacterFormat.HasContent(writeContext))
            {
                writer.WriteStartElement(PackageReader.W + "rPr");
                tblStylePr.CharacterFormat.WriteAsWriteContainer(writer, writeContext);
                writer.WriteEndElement();
            }

            if (tblStylePr.TableRowFormat.HasContent(writeContext))
            {
                writer.WriteStartElement(PackageReader.W + "trPr");
                tblStylePr.TableRowFormat.WriteAsWriteContainer(writer, writeContext, TableSection.Default);
                writer.WriteEndElement();
            }

            if (tblStylePr.TableFormat.HasContent(writeContext))
            {
                writer.WriteStartElement(PackageReader.W + "tblPr");
                tblStylePr.TableFormat.WriteAsWriteContainer(writer, writeContext, TableSection.Default);
                writer.WriteEndElement();
            }

            // tcPr is opened for cell or paragraph content, and the paragraph format is written as
            // a pPr nested inside it.
            if (tblStylePr.TableCellFormat.HasContent(writeContext) || tblStylePr.ParagraphFormat.HasContent(writeContext))
            {
                writer.WriteStartElement(PackageReader.W + "tcPr");
                tblStylePr.TableCellFormat.WriteAsWriteContainer(writer, writeContext);
                if (tblStylePr.ParagraphFormat.HasContent(writeContext))
                {
                    writer.WriteStartElement(PackageReader.W + "pPr");
                    tblStylePr.ParagraphFormat.WriteAsWriteContainer(writer, writeContext);
                    writer.WriteEndElement();
                }

                writer.WriteEndElement();
            }

            // and for all the rest for which there isn't a property backing, we just preserve the whole element
            if (tblStylePr.PreservedContent != null)
            {
                writer.WritePreservedContent(tblStylePr.PreservedContent);
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Maps a StyleType back to the type attribute value, the reverse of the reader's
        /// conversion; any other type fails the assertion and returns null.
        /// </summary>
        private static string ConvertFromStyleType(StyleType value)
        {
            string styleType = null;
            switch (value)
            {
                case StyleType.Paragraph:
                    styleType = "paragraph";
                    break;
                case StyleType.Character:
                    styleType = "character";
                    break;
                case StyleType.Table:
                    styleType = "table";
                    break;
                default:
                    Debug.Assert(false, "Style definitions can only be paragraph, character or table, no conversion exists for this value.");
                    break;
            }

            return styleType;
        }

        /// <summary>
        /// Reverses the reader's condition mapping for the same twelve values; any other value
        /// fails the assertion and returns null.
        /// </summary>
        private static string ConvertFromTableStyleFormatType(TableStyleFormatType value)
        {
            string conditionalStyleType = null;
            switch (value)
            {
                case TableStyleFormatType.FirstRow:
                    conditionalStyleType = "firstRow";
                    break;
                case TableStyleFormatType.LastRow:
                    conditionalStyleType = "lastRow";
                    break;
                case TableStyleFormatType.FirstColumn:
                    conditionalStyleType = "firstCol";
                    break;
                case TableStyleFormatType.LastColumn:
                    conditionalStyleType = "lastCol";
                    break;
                case TableStyleFormatType.Band1Vert:
                    conditionalStyleType = "band1Vert";
                    break;
                case TableStyleFormatType.Band2Vert:
                    conditionalStyleType = "band2Vert";
                    break;
                case TableStyleFormatType.Band1Horz:
                    conditionalStyleType = "band1Horz";
                    break;
                case TableStyleFormatType.Band2Horz:
                    conditionalStyleType = "band2Horz";
                    break;
                case TableStyleFormatType.NECell:
                    conditionalStyleType = "neCell";
                    break;
                case TableStyleFormatType.NWCell:
                    conditionalStyleType = "nwCell";
                    break;
                case TableStyleFormatType.SECell:
                    conditionalStyleType = "seCell";
                    break;
                case TableStyleFormatType.SWCell:
                    conditionalStyleType = "swCell";
                    break;
                default:
                    Debug.Assert(false, "Unsupported OpenXml style condition type");
                    break;
            }

            return conditionalStyleType;
        }
    }
}
