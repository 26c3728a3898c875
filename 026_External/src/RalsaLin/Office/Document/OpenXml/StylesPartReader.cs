/*
 * Parses the styles part of a package into the document model. Read opens the part through the
 * ReadContext, which marks it as supported. A private reader instance first merges the docDefaults
 * run and paragraph properties into the document's base formats, then builds one style object per
 * style element and hands it to a StyleDefinitionsIn. Once every element is read, the definitions
 * move into the document with their base links resolved, and are stored on the ReadContext for
 * lookups by id. Table styles also gather their conditional formats, each keeping its whole source
 * element as preserved content.
 */
namespace RalsaLin.Office.Document.OpenXml
{
    using System.Diagnostics;
    using System.Linq;
    using External.Xml;
    using RalsaLin.Office.Document.OpenXml.Packaging;
    using RalsaLin.Office.Document.StyleImplementation;
    using RalsaLin.Office.Document.Tables;

    internal sealed class StylesPartReader
    {
        private readonly ReadContext readContext;
        private readonly StyleDefinitionsIn styleDefinitions;

        /// <summary>
        /// When the styles part is absent the lambda never runs. An empty StyleDefinitionsIn is
        /// then returned, and this call leaves the context's StyleDefinitions as it was.
        /// </summary>
        public static StyleDefinitionsIn Read(ReadContext readContext)
        {
            var styleDefinitions = new StyleDefinitionsIn();
            readContext.ReadStreamAndMarkAsSupported(PackageReader.StylesUri.OriginalString, (stream) =>
            {
                var reader = new StylesPartReader(readContext);
                var xDocument = XDocument.Load(stream,
                    new XLoadOptions(XmlNamespaceResolution.Automatic));
                reader.ReadStyleDefinitions(xDocument.Root);
                // Replaces the empty set created above with the one this reader filled, which
                // ReadStyleDefinitions has also stored on the context.
                styleDefinitions = reader.styleDefinitions;
            });

            return styleDefinitions;
        }

        /// <summary>
        /// Each reader starts with its own empty StyleDefinitionsIn, filled by
        /// ReadStyleDefinitions.
        /// </summary>
        private StylesPartReader(ReadContext readContext)
        {
            this.readContext = readContext;
            styleDefinitions = new StyleDefinitionsIn();
        }

        private void ReadStyleDefinitions(XElement styles)
        {
            // docDefaults is read before any style, so the document's base formats are set before
            // the styles are added.
            var docDefaults = styles.Element(PackageReader.W + "docDefaults");
            if (docDefaults != null)
            {
                ReadDocumentDefaultParagraphAndRunProperties(docDefaults);
            }

            foreach (var style in styles.Elements(PackageReader.W + "style"))
            {
                ReadStyleDefinition(style);
            }

            // Called only after the loop, because a basedOn value may name a style that appears
            // later in the part.
            styleDefinitions.AddStyles(readContext.Document);
            readContext.StyleDefinitions = styleDefinitions;
        }

        /// <summary>
        /// Both children are optional; a missing rPrDefault or pPrDefault leaves the matching
        /// document format unchanged.
        /// </summary>
        private void ReadDocumentDefaultParagraphAndRunProperties(XElement docDefaults)
        {
            var rPrDefaultElement = docDefaults.Element(PackageReader.W + "rPrDefault");
            if (rPrDefaultElement != null)
            {
                // CombineAsReadChild merges the read defaults with the document's current
                // character format, and the result is cast back to CharacterFormat before it is
                // stored.
                readContext.Document.Format.Character =
                    (CharacterFormat)readContext.Document.Format.Character.CombineAsReadChild(
                    ReadDefaultRunProperties(rPrDefaultElement));
            }

            var pPrDefaultElement = docDefaults.Element(PackageReader.W + "pPrDefault");
            if (pPrDefaultElement != null)
            {
                var pPrDefault = ReadDefaultParagraphProperties(pPrDefaultElement);
                readContext.Document.Format.Paragraph =
                    (ParagraphFormat)readContext.Document.Format.Paragraph.CombineAsReadChild(pPrDefault);
            }
        }

        private CharacterFormatData ReadDefaultRunProperties(XElement rPrDefault)
        {
            var rPr = rPrDefault.Element(PackageReader.W + "rPr");
            // An rPrDefault without an rPr fails the assertion and passes null on to
            // CharacterFormatReader; the paragraph case below works the same way.
            Debug.Assert(rPr != null, "Default RunProperties cannot be null.");
            return CharacterFormatReader.ReadDefault(rPr, readContext);
        }

        private ParagraphFormatData ReadDefaultParagraphProperties(XElement pPrDefault)
        {
            var pPr = pPrDefault.Element(PackageReader.W + "pPr");
            Debug.Assert(pPr != null, "Default ParagraphProperties cannot be null.");
            return ParagraphFormatReader.ReadDefault(pPr, readContext);
        }

        private void ReadStyleDefinition(XElement style)
        {
            // ConvertToStyleType treats an unrecognised or missing type attribute as a paragraph
            // style, so such an element is still read.
            var type = ConvertToStyleType((string)style.Attribute(PackageReader.W + "type"));
            var styleId = (string)style.Attribute(PackageReader.W + "styleId");
            var basedOnElement = style.Element(PackageReader.W + "basedOn");
            // basedOn stays null when there is no basedOn element, and StyleDefinitionsIn then
            // adds the style without a parent.
            var basedOn = basedOnElement != null ? (string)basedOnElement.Attribute(PackageReader.W + "val") : null;
            // Only the presence of this attribute is tested: whatever its value, it makes a
            // paragraph or character style the default of its type.
            var isDefault = (string)style.Attribute(PackageReader.W + "default");
            var name = (string)style.Attribute(PackageReader.W + "name");
            Style styleDefinition;
            switch (type)
            {
                case StyleType.Paragraph:
                    {
                        // The raw pPr and rPr elements are kept as preserved content beside the
                        // parsed formats, and the writer emits both.
                        var pStyle = new ParagraphStyle(readContext.Document.Styles) { Name = name };
                        var pPr = style.Element(PackageReader.W + "pPr");
                        if (pPr != null)
                        {
                            pStyle.PreservedContent.ParagraphProperties = pPr;
                            // CopyFrom copies the parsed paragraph properties into the style's own
                            // format, starting from the new style's format.
                            pStyle.ParagraphFormat.CopyFrom(ParagraphFormatReader.ReadDefault(pPr, readContext));
                        }

                        var rPr = style.Element(PackageReader.W + "rPr");
                        if (rPr != null)
                        {
                            pStyle.PreservedContent.RunProperties = rPr;
                            pStyle.CharacterFormat.CopyFrom(CharacterFormatReader.ReadDefault(rPr, readContext));
                        }

                        styleDefinition = pStyle;
                        break;
                    }

                case StyleType.Character:
                    {
                        // A character style takes only rPr; any pPr on its element is not read.
                        var cStyle = new CharacterStyle(readContext.Document.Styles) { Name = name };
                        var rPr = style.Element(PackageReader.W + "rPr");
                        if (rPr != null)
                        {
                            cStyle.PreservedContent.RunProperties = rPr;
                            cStyle.CharacterFormat.CopyFrom(CharacterFormatReader.ReadDefault(rPr, readContext));
                        }

                        styleDefinition = cStyle;
                        break;
                    }

                case StyleType.Table:
                    {
                        // Unlike the other two types, a table style is created through the
                        // document's table style collection, by name.
                        var t = readContext.Document.Tables.Data.Styles.Add(name);

                        var pPr = style.Element(PackageReader.W + "pPr");
                        if (pPr != null)
                        {
                            t.ParagraphFormat.CopyFrom(ParagraphFormatReader.ReadDefault(pPr, readContext));
                        }

                        var rPr = style.Element(PackageReader.W + "rPr");
                        if (rPr != null)
                        {
                            t.CharacterFormat.CopyFrom(CharacterFormatReader.ReadDefault(rPr, readContext));
                        }

                        // tblPr feeds three formats: the table format itself and the default row
                        // and cell formats.
                        var tblPr = style.Element(PackageReader.W + "tblPr");
                        if (tblPr != null)
                        {
                            TablePropertiesReader.ReadFormat(tblPr, readContext, t.TableFormat);
                            TableRowFormatReader.ReadDefault(tblPr, readContext, t.TableRowFormat);
                            TableCellFormatReader.ReadDefault(tblPr, readContext, t.TableCellFormat);
                        }

                        // trPr fills the row format and also the default cell format.
                        var trPr = style.Element(PackageReader.W + "trPr");
                        if (trPr != null)
                        {
                            TableRowFormatReader.Read(trPr, readContext, t.TableRowFormat);
                            TableCellFormatReader.ReadDefault(trPr, readContext, t.TableCellFormat);
                        }

                        var tcPr = style.Element(PackageReader.W + "tcPr");
                        if (tcPr != null)
                        {
                            TableCellFormatReader.Read(tcPr, readContext, t.TableCellFormat);
                            TableCellFormatReader.ReadDefault(tcPr, readContext, t.TableCellFormat);
                            if (pPr != null)
                            {
                                t.ParagraphFormat.CopyFrom(ParagraphFormatReader.ReadDefault(pPr, readContext));
                                if (rPr != null)
                                {
                                    t.CharacterFormat.CopyFrom(CharacterFormatReader.ReadDefault(rPr, readContext));
                                }
                            }
                        }

                        styleDefinition = t;
                        break;
                    }

                default:
                    Debug.Assert(false, "Unsupported OpenXml style type");
                    return;
            }

            // When IsDefault is set in table styles, it is used to determine what the default style for tables is (and overrides the document defaults).
            // Sometimes this attribute shows up as 'on' when the default style doesn't ACTUALLY exist, so we need to just not use it.
            styleDefinitions.Add(styleId, styleDefinition, basedOn,
                isDefault != null && styleDefinition.Type != StyleType.Table);
            // Descendants searches the whole style subtree, not only direct children. The
            // conditions are added in document order, after the style has been registered with
            // styleDefinitions.
            var tblStylePrCollection = style.Descendants(PackageReader.W + "tblStylePr");
            if (tblStylePrCollection.Count() > 0)
            {
                // A non-table style with conditional elements fails the assertion, and the cast
                // below then throws InvalidCastException.
                Debug.Assert(styleDefinition.Type == StyleType.Table, "Conditional must only appear in table styles.");
                var t = (TableStyle)styleDefinition;
                foreach (var tblStylePr in tblStylePrCollection)
                {
                    t.TableFormat.StyleFormats.Add(ReadStyleConditionalTableFormattingProperties(tblStylePr));
                }
            }
        }

        /// <summary>
        /// Builds one TableStyleFormat per tblStylePr. The type attribute sets the condition and
        /// cnfStyle sets the flags. rPr, trPr, tblPr and tcPr fill the formats much as they do for
        /// the table style itself, except that the paragraph properties come from the pPr inside
        /// tcPr.
        /// </summary>
        private TableStyleFormat ReadStyleConditionalTableFormattingProperties(XElement tblStylePr)
        {
            var format = new TableStyleFormat
            {
                Condition = ConvertToTableStyleFormatType((string)tblStylePr.Attribute(PackageReader.W + "type"))
            };

            var cnfStyle = tblStylePr.Element(PackageReader.W + "cnfStyle");
            if (cnfStyle != null)
            {
                // CnfStyleReader reads each flag separately from the same cnfStyle element.
                format.ColumnOfMultipleStylesEffects = CnfStyleReader.ReadColumnOfMultipleStylesEffects(cnfStyle);
                format.ColumnsAtEndsOfTableEffectsEnabled = CnfStyleReader.ReadColumnsAtEndsOfTableEffects(cnfStyle);
                format.Style = CnfStyleReader.ReadConditionalFormattingRestrictions(cnfStyle);
                format.FirstColumnOfMultipleStylesEffects = CnfStyleReader.ReadFirstColumnOfMultipleStylesEffects(cnfStyle);
                format.LastColumnEffectsEnabled = CnfStyleReader.ReadLastColumnEffects(cnfStyle);
                format.FirstRowEffectsEnabled = CnfStyleReader.ReadFirstRowEffects(cnfStyle);
                format.FirstRowOfMultipleStylesEffects = CnfStyleReader.ReadFirstRowOfMultipleStylesEffects(cnfStyle);
                format.LastRowOfMultipleStylesEffects = CnfStyleReader.ReadLastRowOfMultipleStylesEffects(cnfStyle);
                format.LastRowEffectsEnabled = CnfStyleReader.ReadLastRowEffects(cnfStyle);
                format.FirstRowInterleavingStripeEnabled = CnfStyleReader.ReadFirstRowInterleavingStripe(cnfStyle);
                format.UniformStripingOfRowBandsEnabled = CnfStyleReader.ReadUniformStripingOfRowBands(cnfStyle);
                format.FirstColumnInterleavingStripeEnabled = CnfStyleReader.ReadFirstColumnInterleavingStripe(cnfStyle);
                format.UniformStripingOfColumnBandsEnabled = CnfStyleReader.ReadUniformStripingOfColumnBands(cnfStyle);
            }

            var rPr = tblStylePr.Element(PackageReader.W + "rPr");
            if (rPr != null)
            {
                // The parsed data replaces the format's character format instead of being merged
                // into it; the paragraph format below is handled the same way.
                format.CharacterFormat = CharacterFormatReader.ReadDefault(rPr, readContext);
            }

            var trPr = tblStylePr.Element(PackageReader.W + "trPr");
            if (trPr != null)
            {
                TableRowFormatReader.Read(trPr, readContext, format.TableRowFormat);
            }

            var tblPr = tblStylePr.Element(PackageReader.W + "tblPr");
            if (tblPr != null)
            {
                TablePropertiesReader.ReadFormat(tblPr, readContext, format.TableFormat);
                TableRowFormatReader.ReadDefault(tblPr, readContext, format.TableRowFormat);
                TableCellFormatReader.ReadDefault(tblPr, readContext, format.TableCellFormat);
            }

            var tcPr = tblStylePr.Element(PackageReader.W + "tcPr");
            if (tcPr != null)
            {
                TableCellFormatReader.Read(tcPr, readContext, format.TableCellFormat);
                TableCellFormatReader.ReadDefault(tcPr, readContext, format.TableCellFormat);
                var pPr = tcPr.Element(PackageReader.W + "pPr");
                if (pPr != null)
                {
                    format.ParagraphFormat = ParagraphFormatReader.ReadDefault(pPr, readContext);
                }
            }

            // There is currently no property for the rest, so preserve the whole element
            format.PreservedContent = tblStylePr;

            return format;
        }

        /// <summary>
        /// Any other value, null included, fails the assertion and falls back to a paragraph style.
        /// </summary>
        private static StyleType ConvertToStyleType(string value)
        {
            StyleType styleType;
            switch (value)
            {
                case "paragraph":
                    styleType = StyleType.Paragraph;
                    break;
                case "character":
                    styleType = StyleType.Character;
                    break;
                case "table":
                    styleType = StyleType.Table;
                    break;
                default:
                    Debug.Assert(false, "Style definitions can only be paragraph, character or table, no conversion exists for this value.");
                    styleType = StyleType.Paragraph;
                    break;
            }

            return styleType;
        }

        /// <summary>
        /// Twelve condition names are mapped. Any other value, a missing attribute included, fails
        /// the assertion and yields default(TableStyleFormatType).
        /// </summary>
        private static TableStyleFormatType ConvertToTableStyleFormatType(string value)
        {
            switch (value)
            {
                case "firstRow":
                    return TableStyleFormatType.FirstRow;
                case "lastRow":
                    return TableStyleFormatType.LastRow;
                case "firstCol":
                    return TableStyleFormatType.FirstColumn;
                case "lastCol":
                    return TableStyleFormatType.LastColumn;
                case "band1Vert":
                    return TableStyleFormatType.Band1Vert;
                case "band2Vert":
                    return TableStyleFormatType.Band2Vert;
                case "band1Horz":
                    return TableStyleFormatType.Band1Horz;
                case "band2Horz":
                    return TableStyleFormatType.Band2Horz;
                case "neCell":
                    return TableStyleFormatType.NECell;
                case "nwCell":
                    return TableStyleFormatType.NWCell;
                case "seCell":
                    return TableStyleFormatType.SECell;
                case "swCell":
                    return TableStyleFormatType.SWCell;
                default:
                    Debug.Assert(false, "Unsupported OpenXml style condition type");
                    return default(TableStyleFormatType);
            }
        }
    }
}
