/*
 * Turns the document model's formatting objects into WordprocessingML markup by emitting elements
 * and attributes through an XWriter. It covers paragraph, run, table, row and cell properties,
 * section page setup, run text, relationships and table grids. Most writers emit only what is set,
 * skipping null or default values, and each opens and closes its own element so callers can nest
 * them in the order the schema expects. Revision-aware writers emit the earlier formatting inside
 * a *PrChange element; the paragraph, table, row and cell writers pass a null revision or a flag
 * so that nested call stops after one level. Lengths held in points are scaled to twips,
 * half-points or eighths of a point and rounded by ToInt32 as they are written.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace RalsaLin.Office.Document.OpenXml
{
    using Collections.Generic;
    using Data.Core;
    using Document.Tables;
    using Document.Tracking;
    using Math;
    using OpenXml.Xml;
    using StyleImplementation;
    using System.Globalization;
    using System.Xml;
    using Table = Document.Tables.Table;
    using TableRow = Document.Tables.TableRow;
    using TableCell = Document.Tables.TableCell;


    /// <summary>
    /// Has no fields: every member is static and works only on its arguments and the writer.
    /// CheckTextFrame is the one member that changes model data, filling a frame's
    /// TextFrameFormatData that WriteTextFrameProperties later emits.
    /// </summary>
    internal static class OpenXmlWriterHelper
    {
        /// <summary>
        /// Writes one complete w:pPr element. Its children come out in a fixed order: frame,
        /// cnfStyle, pStyle, numPr, keep/break flags, borders, shading, tabs, hyphenation, spacing,
        /// indentation, alignment, outline level, paragraph-mark rPr, section properties, then
        /// pPrChange. Reordering these calls reorders the XML. The writeSectionProperties callback
        /// lets the caller place its section markup inside this pPr. chFormatData, textFrameFormat,
        /// cnfStyle and paragraphFormatRevision may each be null to skip their parts.
        /// </summary>
        public static void WriteParagraphFormat(XWriter writer, ParagraphFormatData data, LineSpacingRule lineSpacingRule, ListFormatData listData, Action<XWriter> writeSectionProperties, WriteContext writeContext, CharacterFormatData chFormatData, CharacterFormatData chEmpty, bool isParentRowHidden, String cnfStyle, TextFrameFormatData textFrameFormat, ParagraphFormatRevision paragraphFormatRevision)
        {
            writer.WriteStartElement("w:pPr");
            if (data.Tag != null)
            {
                // A string Tag that begins with "<w:framePr" is written verbatim. Any other
                // non-null Tag writes no frame properties at all, and textFrameFormat is then
                // ignored because of the else-if.
                string Tag = data.Tag as string;
                if (Tag != null && Tag.StartsWith("<w:framePr", StringComparison.Ordinal))
                {
                    writer.WriteRaw(Tag);
                }
            }
            else if (textFrameFormat != null)
            {
                WriteTextFrameProperties(writer, textFrameFormat);
            }
            // A null or empty cnfStyle writes nothing.
            if (!string.IsNullOrEmpty(cnfStyle))
            {
                WriteValElement(writer, "w:cnfStyle", cnfStyle);
            }
            // A default style is left out. Any other style is resolved to its id through the write
            // context's StyleDefinitions.
            if (data.Style != null && !data.Style.Default)
            {
                writer.WriteElement<string>("w:pStyle", "w:val", writeContext.StyleDefinitions.GetStyleId(data.Style));
            }
            // Writes nothing when listData is null.
            WriteNumberingDefinitionInstanceReference(writer, listData, writeContext.NumberingDefinitions);
            // Each nullable flag becomes an element only when it has a value: true gives a bare
            // element, false gives the element with w:val set to false.
            WriteValElement(writer, "w:keepNext", data.KeepWithNext);
            WriteValElement(writer, "w:keepLines", data.KeepLinesTogether);
            WriteValElement(writer, "w:pageBreakBefore", data.PageBreakBefore);
            WriteValElement(writer, "w:widowControl", data.WidowControl);
            WriteValElement(writer, "w:bidi", data.RightToLeft);
            if (data.SnapToGrid.HasValue)
            {
                WriteValElement(writer, "w:snapToGrid", data.SnapToGrid);
            }
            // If the frame has a border and the paragraph has no border of its own, borders built
            // from the frame's border go into w:pBdr. As soon as the paragraph sets any border,
            // only its own borders are written.
            if (textFrameFormat != null && textFrameFormat.Border != null && !data.Borders.HasSomeBorder)
            {
                WriteBorders(writer, new MultipleBordersData(4, textFrameFormat.Border));
            }
            else
            {
                WriteBorders(writer, data.Borders);
            }
            // The frame background colour wins. Existing paragraph shading is passed through
            // SetColor with that colour; without paragraph shading, a ShadingData holding only the
            // frame colour is used. WriteShading then fills in "clear" for the missing pattern
            // value.
            if (textFrameFormat != null && textFrameFormat.BackgroundColor != null)
            {
                WriteShading(writer, data.Shading.HasValue ? data.Shading.Value.SetColor(textFrameFormat.BackgroundColor.Value) : new ShadingData(null, null, textFrameFormat.BackgroundColor));
            }
            else
            {
                WriteShading(writer, data.Shading);
            }
            // Checked here so an empty collection never produces an empty w:tabs element.
            if (data.Tabs != null && data.Tabs.Count > 0)
            {
                WriteTabs(writer, data.Tabs);
            }
            // Compared with true, so both null and false leave the element out. Unlike the
            // WriteValElement flags, an explicit false is never written.
            if (data.SuppressAutoHyphens == true)
            {
                writer.WriteElement("w:suppressAutoHyphens");
            }
            WriteValElement(writer, "w:wordWrap", data.WordWrap);
            if (data.SuppressLineNumbers == true)
            {
                writer.WriteElement("w:suppressLineNumbers");
            }
            // Both helpers skip their element entirely when none of their values is set.
            WriteSpacing(writer, data, lineSpacingRule);
            WriteIndentation(writer, data);
            WriteValElement(writer, "w:contextualSpacing", data.NoSpaceBetweenParagraphsOfSameStyle);
            WriteValElement(writer, "w:mirrorIndents", data.MirrorIndents);
            WriteHorizontalAlignment(writer, data.Alignment);
            // The model's outline level is mapped through OpenXmlConvert.FromOutlineLevel before
            // it is written as w:val.
            if (data.OutlineLevel.HasValue)
            {
                writer.WriteStartElement("w:outlineLvl");
                writer.WriteAttribute<int>("w:val", OpenXmlConvert.FromOutlineLevel(data.OutlineLevel.Value));
                writer.WriteEndElement();
            }
            // A w15-namespace element with no value, written only when Collapsed is true.
            if (data.Collapsed)
            {
                writer.WriteElement("w15:collapsed");
            }
            // Under WordprocessingML this rPr inside pPr formats the paragraph mark. It is skipped
            // when no character format is passed, which the revision call below relies on.
            if (chFormatData != null)
            {
                WriteCharacterFormat(writer, chFormatData, chEmpty, writeContext.StyleDefinitions.Styles, isParentRowHidden);
            }
            // The callback runs after the paragraph-mark rPr and before pPrChange, so section
            // properties land at that spot inside pPr.
            if (writeSectionProperties != null)
            {
                writeSectionProperties(writer);
            }
            // Writes the earlier paragraph formatting as a nested w:pPr inside w:pPrChange. The
            // nested call uses the revision's own line spacing rule, or the enum default if none,
            // and passes null for section properties, run format, cnfStyle, frame and revision.
            // Because of those nulls the recursion stops after one level.
            if (paragraphFormatRevision != null)
            {
                writer.WriteStartElement("w:pPrChange");
                WriteRevisionAttributes(writer, paragraphFormatRevision);
                var paragraphFormat = paragraphFormatRevision.GetFormatData<ParagraphFormatData>();
                WriteParagraphFormat(writer, paragraphFormat, paragraphFormat.LineSpacingRule.GetValueOrDefault(), paragraphFormatRevision.listFormatData, null, writeContext, null, null, false, null, null, null);
                writer.WriteEndElement();
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes w:rPr unless formatData is the very same instance as empty. This is a reference
        /// check, so an equal but separate object is still written. A hidden parent row forces the
        /// element, so w:vanish can be emitted even for the empty format. Example: formatData ==
        /// empty and isParentRowHidden false gives no output; with isParentRowHidden true it gives
        /// an rPr with w:vanish.
        /// </summary>
        public static void WriteCharacterFormat(XWriter writer, CharacterFormatData formatData, CharacterFormatData empty, IDictionary<Document.Style, string> styleToStyleId, bool isParentRowHidden)
        {
            if (!ReferenceEquals(formatData, empty) || isParentRowHidden)
            {
                writer.WriteStartElement("w:rPr");
                // The paragraph-mark revision comes first, as an empty element whose name is "w:"
                // plus the converted revision type.
                if (formatData.ParagraphRevision != null)
                {
                    WriteRevision(writer, "w:" + OpenXmlConvert.FromRevisionType(formatData.ParagraphRevision.RevisionType), formatData.ParagraphRevision);
                }
                if (formatData.Style != null && !formatData.Style.Default)
                {
                    // The style must already be a key in styleToStyleId, because the dictionary
                    // indexer throws KeyNotFoundException for a missing key.
                    WriteValElement(writer, "w:rStyle", styleToStyleId[formatData.Style]);
                }
                if (formatData.Fonts != null)
                {
                    WriteFonts(writer, formatData.Fonts.Value);
                }
                // Bold drives both w:b and w:bCs, and further down Size drives both w:sz and
                // w:szCs, so the complex-script variants always match the main ones.
                WriteValElement(writer, "w:b", formatData.Bold);
                WriteValElement(writer, "w:bCs", formatData.Bold);
                WriteValElement(writer, "w:i", formatData.Italic);
                WriteValElement(writer, "w:caps", formatData.AllCaps);
                WriteValElement(writer, "w:smallCaps", formatData.SmallCaps);
                WriteValElement(writer, "w:strike", formatData.Strikethrough);
                WriteValElement(writer, "w:dstrike", formatData.DoubleStrikethrough);
                // A hidden parent row forces vanish to true whatever the run's own Hidden value
                // is.
                WriteValElement(writer, "w:vanish", isParentRowHidden ? true : formatData.Hidden);
                WriteValElement(writer, "w:color", formatData.FontColor != null ? OpenXmlConvert.FromColor(formatData.FontColor.Value) : null);
                // The factor scales points to the unit each element stores: spacing uses twips
                // (1.5 pt × 20 = 30), while kern, position and sz use half-points (11 pt × 2 =
                // 22). Rounding uses banker's rounding, so 10.25 pt × 2 = 20.5 is written as 20.
                WriteValElement(writer, "w:spacing", formatData.Spacing, 20);
                // Scaling goes through the int? overload and is written unchanged.
                WriteValElement(writer, "w:w", formatData.Scaling);
                WriteValElement(writer, "w:kern", formatData.Kerning, 2);
                WriteValElement(writer, "w:position", formatData.Position, 2);
                WriteValElement(writer, "w:sz", formatData.Size, 2);
                WriteValElement(writer, "w:szCs", formatData.Size, 2);
                if (formatData.HighlightColor != null)
                {
                    WriteValElement(writer, "w:highlight", OpenXmlConvert.FromHighlightColor(formatData.HighlightColor.Value));
                }
                // w:u is written when either an underline style or an underline colour is set,
                // even if only one of them is.
                if (formatData.UnderlineStyle != null || formatData.UnderlineColor != null)
                {
                    WriteRunUnderline(writer, formatData);
                }
                if (formatData.Border != null)
                {
                    WriteSingleBorder(writer, "w:bdr", formatData.Border.Value);
                }
                WriteShading(writer, formatData.Shading);
                // GetVerticalAlignment returns null when neither flag calls for a value, and the
                // string overload then writes nothing.
                WriteValElement(writer, "w:vertAlign", GetVerticalAlignment(formatData.Subscript, formatData.Superscript));
                WriteValElement(writer, "w:rtl", formatData.RightToLeft);
                WriteValElement(writer, "w:cs", formatData.ComplexScript);
                // w:lang appears only if at least one of its three attributes will be written. The
                // culture is compared by reference with CultureInfo.InvariantCulture, and the
                // invariant culture counts as no language.
                if ((formatData.Language != null && formatData.Language != CultureInfo.InvariantCulture) || !string.IsNullOrEmpty(formatData.ComplexScriptLanguage) || !string.IsNullOrEmpty(formatData.EastAsianLanguage))
                {
                    writer.WriteStartElement("w:lang");
                    if (formatData.Language != null && formatData.Language != CultureInfo.InvariantCulture)
                    {
                        writer.WriteAttribute<string>("w:val", formatData.Language.Name);
                    }
                    if (!string.IsNullOrEmpty(formatData.ComplexScriptLanguage))
                    {
                        writer.WriteAttribute<string>("w:bidi", formatData.ComplexScriptLanguage);
                    }
                    if (!string.IsNullOrEmpty(formatData.EastAsianLanguage))
                    {
                        writer.WriteAttribute<string>("w:eastAsia", formatData.EastAsianLanguage);
                    }
                    writer.WriteEndElement();
                }
                // These properties are held as ready-made markup strings and are written verbatim
                // in this order.
                writer.WriteRaw(formatData.Glow);
                writer.WriteRaw(formatData.Shadow);
                writer.WriteRaw(formatData.Reflection);
                writer.WriteRaw(formatData.TextOutline);
                writer.WriteRaw(formatData.TextFill);
                writer.WriteRaw(formatData.Props3D);
                WriteValElement(writer, "w:noProof", formatData.NoProof);
                WriteValElement(writer, "w:specVanish", formatData.SpecVanish);
                // The earlier run formatting is written as a nested rPr inside w:rPrChange, using
                // the same empty instance and hidden-row flag. If that earlier data is the empty
                // instance and the row is not hidden, w:rPrChange ends up with only its
                // attributes.
                if (formatData.FormatRevision != null)
                {
                    writer.WriteStartElement("w:rPrChange");
                    WriteRevisionAttributes(writer, formatData.FormatRevision);
                    WriteCharacterFormat(writer, formatData.FormatRevision.GetFormatData<CharacterFormatData>(), empty, styleToStyleId, isParentRowHidden);
                    writer.WriteEndElement();
                }
                writer.WriteEndElement();
            }
        }
        #region Table
        /// <summary>
        /// Writes w:tblPr. tableStyle adds the row and column band sizes, and isRevisionFormat
        /// stops a nested w:tblPrChange. When borders are present, either format or table must be
        /// non-null, because borders are resolved against format ?? table.TableFormat.
        /// </summary>
        public static void WriteTableFormat(XWriter writer, Table table, TableFormat format, TableFormatData data, IDictionary<Document.Style, string> styleToStyleId, bool tableStyle, bool isRevisionFormat = false)
        {
            writer.WriteStartElement("w:tblPr");
            if (data.Style != null && !data.Style.Default)
            {
                // The style is cast to Document.Style to match the dictionary key type, and it
                // must be present in the dictionary.
                WriteValElement(writer, "w:tblStyle", styleToStyleId[(Document.Style)data.Style]);
            }
            WriteValElement(writer, "w:bidiVisual", data.RightToLeft);
            if (tableStyle)
            {
                WriteValElement(writer, "w:tblStyleRowBandSize", data.RowBandSize);
                WriteValElement(writer, "w:tblStyleColBandSize", data.ColumnBandSize);
            }
            if (data.Positioning.HasValue)
            {
                WriteTablePositioning(writer, data.Positioning.Value);
            }
            if (data.PreferredWidth != null)
            {
                WriteTableWidth(writer, "w:tblW", data.PreferredWidth.Value);
            }
            WriteHorizontalAlignment(writer, data.Alignment);
            if (data.DefaultCellSpacing.HasValue)
            {
                WritePointTableWidth(writer, "w:tblCellSpacing", data.DefaultCellSpacing.Value);
            }
            if (data.IndentFromLeft.HasValue)
            {
                WritePointTableWidth(writer, "w:tblInd", data.IndentFromLeft.Value);
            }
            WriteTableBorders(writer, data, table, format);
            WriteShading(writer, data.Shading);
            if (data.AutomaticallyResizeToFitContents.HasValue)
            {
                // true maps to "autofit" and false to "fixed"; with no value the element is left
                // out.
                writer.WriteElement<string>("w:tblLayout", "w:type", data.AutomaticallyResizeToFitContents.Value ? "autofit" : "fixed");
            }
            WriteTableCellMargin(writer, "w:tblCellMar", data.DefaultCellPadding);
            // Caption and description come only from table metadata. Null or empty values are
            // skipped by the string overload.
            if (table != null && table.HasMetadata)
            {
                WriteValElement(writer, "w:tblCaption", table.Metadata.Title);
                WriteValElement(writer, "w:tblDescription", table.Metadata.Description);
            }
            // The earlier formatting is written as a nested tblPr. It passes the revision's
            // TableFormat so borders resolve against it, sets tableStyle to false so band sizes
            // never appear inside the change, and sets isRevisionFormat to true so the nesting
            // ends there.
            if (data.FormatRevision != null && !isRevisionFormat)
            {
                TableFormatRevision formatRevision = data.FormatRevision;
                writer.WriteStartElement("w:tblPrChange");
                WriteRevisionAttributes(writer, formatRevision);
                WriteTableFormat(writer, table, formatRevision.TableFormat, formatRevision.GetFormatData<TableFormatData>(), styleToStyleId, false, true);
                writer.WriteEndElement();
            }

            // w:tblLook is written whenever any style is set, including the default style, even
            // though w:tblStyle above needs a non-default style.
            if (data.Style != null)
            {
                WriteTableLook(writer, data.StyleOptions);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes w:tblPrEx with only borders and default cell margins. format must be non-null
        /// whenever the data has a border, because its Borders supplies the type-to-index mapping.
        /// </summary>
        public static void WriteTableOverrideFormat(XWriter writer, TableOverrideFormat format, TableOverrideFormatData data)
        {
            writer.WriteStartElement("w:tblPrEx");
            WriteTableLevelBorders(writer, data, format);
            WriteTableCellMargin(writer, "w:tblCellMar", data.DefaultCellPadding);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes w:trPr when the row data is not the shared empty instance (a reference check) or
        /// when a cnfStyle string is given. Example: the empty instance with cnfStyle
        /// "100000000000" still writes trPr containing just w:cnfStyle.
        /// </summary>
        public static void WriteTableRowFormat(XWriter writer, TableRowFormatData formatData, TableRowFormatData empty, string cnfStyle, bool isRevisionFormat = false)
        {
            if (!ReferenceEquals(formatData, empty) || !string.IsNullOrEmpty(cnfStyle))
            {
                writer.WriteStartElement("w:trPr");
                if (!string.IsNullOrEmpty(cnfStyle))
                {
                    WriteValElement(writer, "w:cnfStyle", cnfStyle);
                }
                // Null grid counts are skipped by the int? overload.
                WriteValElement(writer, "w:gridBefore", formatData.GridBefore);
                WriteValElement(writer, "w:gridAfter", formatData.GridAfter);
                if (formatData.WBefore != null)
                {
                    WriteTableWidth(writer, "w:wBefore", formatData.WBefore.Value);
                }
                if (formatData.WAfter != null)
                {
                    WriteTableWidth(writer, "w:wAfter", formatData.WAfter.Value);
                }
                // The flag is inverted: AllowBreakAcrossPages false gives a bare w:cantSplit, and
                // true gives w:cantSplit with w:val false.
                if (formatData.AllowBreakAcrossPages != null)
                {
                    WriteValElement(writer, "w:cantSplit", !formatData.AllowBreakAcrossPages.Value);
                }
                if (formatData.Height != null)
                {
                    WriteTableRowHeight(writer, formatData.Height.Value);
                }
                if (formatData.Hidden != null)
                {
                    WriteValElement(writer, "w:hidden", formatData.Hidden.Value);
                }
                WriteValElement(writer, "w:tblHeader", formatData.RepeatOnEachPage);
                if (formatData.RowRevision != null)
                {
                    // Only Inserted maps to w:ins; every other revision type is written as w:del.
                    WriteRevision(writer, formatData.RowRevision.RevisionType == RevisionType.Inserted ? "w:ins" : "w:del", formatData.RowRevision);
                }
                // The nested call passes the shared empty instance, no cnfStyle and
                // isRevisionFormat true, so the earlier formatting is written once and never nests
                // further.
                if (formatData.RowFormatRevision != null && !isRevisionFormat)
                {
                    TableRowFormatRevision rowFormatRevision = formatData.RowFormatRevision;
                    writer.WriteStartElement("w:trPrChange");
                    WriteRevisionAttributes(writer, rowFormatRevision);
                    WriteTableRowFormat(writer, rowFormatRevision.GetFormatData<TableRowFormatData>(), empty, null, true);
                    writer.WriteEndElement();
                }
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Writes w:tcPr when the data is not the empty instance, when a cnfStyle is given, when
        /// the cell takes part in a vertical merge or spans more than one grid column, and also
        /// whenever mergeState is null. Borders need either format or cell to be non-null.
        /// </summary>
        public static void WriteTableCellFormat(XWriter writer, TableCell cell, TableCellFormat format, TableCellFormatData data, MergeState? mergeState, TableCellFormatData emptyTableCellFormatData, String cnfStyle, bool isRevisionFormat = false)
        {
            if (!ReferenceEquals(data, emptyTableCellFormatData) || mergeState == null || mergeState.Value.VMerge != Merge.None || mergeState.Value.GridSpan > 1 || !string.IsNullOrEmpty(cnfStyle))
            {
                writer.WriteStartElement("w:tcPr");
                if (!string.IsNullOrEmpty(cnfStyle))
                {
                    WriteValElement(writer, "w:cnfStyle", cnfStyle);
                }
                // A cell that continues a vertical merge gets only gridSpan, vMerge and borders,
                // plus cnfStyle and revisions. Width, shading, margins, wrapping, direction and
                // alignment are left out for it.
                if (mergeState != null && mergeState.Value.VMerge == Merge.Continue)
                {
                    if (mergeState.Value.GridSpan > 1)
                    {
                        WriteValElement(writer, "w:gridSpan", mergeState.Value.GridSpan);
                    }
                    WriteVerticalMerge(writer, mergeState.Value.VMerge);
                    if (data.Borders.HasSomeBorder)
                    {
                        // Borders are resolved against the revision's format when one is given,
                        // and otherwise against the cell's own CellFormat.
                        WriteBorders(writer, "w:tcBorders", (format ?? cell.CellFormat).Borders, data.Borders, false);
                    }
                }
                else
                {
                    if (data.PreferredWidth != null)
                    {
                        WriteTableWidth(writer, "w:tcW", data.PreferredWidth.Value);
                    }
                    // Within this branch VMerge is None or a restart, so vMerge is either left out
                    // or written with w:val "restart". gridSpan still comes before it.
                    if (mergeState != null)
                    {
                        if (mergeState.Value.GridSpan > 1)
                        {
                            WriteValElement(writer, "w:gridSpan", mergeState.Value.GridSpan);
                        }
                        WriteVerticalMerge(writer, mergeState.Value.VMerge);
                    }
                    if (data.Borders.HasSomeBorder)
                    {
                        WriteBorders(writer, "w:tcBorders", (format ?? cell.CellFormat).Borders, data.Borders, false);
                    }
                    WriteShading(writer, data.Shading);
                    if (data.WrapText != null)
                    {
                        // Inverted like cantSplit: WrapText false gives a bare w:noWrap.
                        WriteValElement(writer, "w:noWrap", !data.WrapText.Value);
                    }
                    WriteTableCellMargin(writer, "w:tcMar", data.Padding);
                    if (data.TextDirection != null)
                    {
                        WriteValElement(writer, "w:textDirection", OpenXmlConvert.FromTableCellTextDirection(data.TextDirection.Value));
                    }
                    WriteValElement(writer, "w:tcFitText", data.FitText);
                    if (data.VerticalAlignment != null)
                    {
                        WriteValElement(writer, "w:vAlign", OpenXmlConvert.FromVerticalAlignment(data.VerticalAlignment.Value));
                    }
                    WriteValElement(writer, "w:hideMark", data.HideMark);
                }
                if (data.CellRevision != null)
                {
                    // Only Inserted maps to w:cellIns; every other revision type maps to
                    // w:cellDel.
                    WriteRevision(writer, data.CellRevision.RevisionType == RevisionType.Inserted ? "w:cellIns" : "w:cellDel", data.CellRevision);
                }
                // The nested call passes a null mergeState, which by the opening condition always
                // makes it write a tcPr inside tcPrChange. isRevisionFormat true stops further
                // nesting.
                if (data.CellFormatRevision != null && !isRevisionFormat)
                {
                    TableCellFormatRevision cellFormatRevision = data.CellFormatRevision;
                    writer.WriteStartElement("w:tcPrChange");
                    WriteRevisionAttributes(writer, cellFormatRevision);
                    WriteTableCellFormat(writer, cell, cellFormatRevision.CellFormat, cellFormatRevision.GetFormatData<TableCellFormatData>(), null, emptyTableCellFormatData, null, true);
                    writer.WriteEndElement();
                }
                writer.WriteEndElement();
            }
        }
        #endregion

        /// <summary>
        /// Writes an empty element of the given name that carries only the revision's id, author
        /// and date attributes.
        /// </summary>
        private static void WriteRevision(XWriter writer, string revisionElement, Revision revision)
        {
            writer.WriteStartElement(revisionElement);
            WriteRevisionAttributes(writer, revision);
            writer.WriteEndElement();
        }

        /// <summary>
        /// The id is always written. Author is written only when it is not null. A default DateTime
        /// is treated as no date; any other date is converted with ToUniversalTime and formatted
        /// with a literal "T" and a trailing "Z".
        /// </summary>
        public static void WriteRevisionAttributes(XWriter writer, Revision revision)
        {
            writer.WriteAttribute<string>("w:id", revision.Id);
            if (revision.Author != null)
            {
                writer.WriteAttribute<string>("w:author", revision.Author);
            }
            if (revision.Date != default(DateTime))
            {
                writer.WriteAttribute<string>("w:date", revision.Date.ToUniversalTime().ToString("yyyy-MM-dd'T'HH:mm:ss'Z'"));
            }
        }

        /// <summary>
        /// Width and height are converted to twips. w:orient is written only for a non-portrait
        /// orientation, and w:code only when a paper type number is stored.
        /// </summary>
        public static void WritePageSize(XWriter writer, PageSetup pageSetup)
        {
            writer.WriteStartElement("w:pgSz");
            writer.WriteAttribute<int>("w:w", ToTwip(pageSetup.PageWidth));
            writer.WriteAttribute<int>("w:h", ToTwip(pageSetup.PageHeight));
            if (pageSetup.Orientation != PageOrientation.Portrait)
            {
                writer.WriteAttribute<string>("w:orient", OpenXmlConvert.FromOrientation(pageSetup.Orientation));
            }
            if (pageSetup.paperType != null)
            {
                writer.WriteAttribute<int>("w:code", pageSetup.paperType.Value);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// All seven margins are always written in twips, zeros included, in the order top, right,
        /// bottom, left, header, footer, gutter.
        /// </summary>
        public static void WriteMargins(XWriter writer, PageMargins pageMargins)
        {
            writer.WriteStartElement("w:pgMar");
            writer.WriteAttribute<int>("w:top", ToTwip(pageMargins.Top));
            writer.WriteAttribute<int>("w:right", ToTwip(pageMargins.Right));
            writer.WriteAttribute<int>("w:bottom", ToTwip(pageMargins.Bottom));
            writer.WriteAttribute<int>("w:left", ToTwip(pageMargins.Left));
            writer.WriteAttribute<int>("w:header", ToTwip(pageMargins.Header));
            writer.WriteAttribute<int>("w:footer", ToTwip(pageMargins.Footer));
            writer.WriteAttribute<int>("w:gutter", ToTwip(pageMargins.Gutter));
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes nothing unless at least one page border is set. The option attributes come before
        /// the individual border elements.
        /// </summary>
        public static void WritePageBorders(XWriter writer, PageSetup pageSetup)
        {
            if (pageSetup.pageBordersData.HasSomeBorder)
            {
                writer.WriteStartElement("w:pgBorders");
                // Without page border options no zOrder is written. With options, zOrder is "back"
                // unless borders are always displayed in front.
                if (pageSetup.HasPageBorderOptions && !pageSetup.PageBorders.AlwaysDisplayInFront)
                {
                    writer.WriteAttribute<string>("w:zOrder", "back");
                }
                if (pageSetup.HasPageBorderOptions && pageSetup.PageBorders.firstPage != null)
                {
                    // A null firstPage writes no w:display. true gives "firstPage" and false gives
                    // "notFirstPage".
                    writer.WriteAttribute<string>("w:display", pageSetup.PageBorders.firstPage == true ? "firstPage" : "notFirstPage");
                }
                // Without options, or when measuring from the page edge, w:offsetFrom is "page".
                // Otherwise the attribute is left out.
                if (!pageSetup.HasPageBorderOptions || pageSetup.PageBorders.MeasureFromEdgeOfPage)
                {
                    writer.WriteAttribute<string>("w:offsetFrom", "page");
                }
                // The borders are matched by position against
                // ParagraphFormat.supportedBorderTypes, so the data's slot order must follow that
                // list.
                WriteBorders(writer, pageSetup.pageBordersData, ParagraphFormat.supportedBorderTypes, false);
                writer.WriteEndElement();
            }
        }

        public static void WriteLineNumberOptions(XWriter writer, PageSetup pageSetup)
        {
            // DoNotRestart suppresses the whole element, so line numbering is written only when
            // some restart setting is chosen.
            if (pageSetup.LineNumberRestartSetting != LineNumberRestartSetting.DoNotRestart)
            {
                writer.WriteStartElement("w:lnNumType");
                writer.WriteAttribute<int>("w:countBy", pageSetup.LineNumberCountBy);
                if (pageSetup.LineStartingNumber != 1)
                {
                    // Written as the starting number minus one, and only when the starting number
                    // is not 1. Example: LineStartingNumber 5 writes w:start="4".
                    writer.WriteAttribute<int>("w:start", pageSetup.LineStartingNumber - 1);
                }
                if (pageSetup.LineNumberDistanceFromText != 0.0)
                {
                    writer.WriteAttribute<int>("w:distance", ToTwip(pageSetup.LineNumberDistanceFromText));
                }
                // NewPage is expressed by leaving out w:restart; the other settings are written
                // through the converter.
                if (pageSetup.LineNumberRestartSetting != LineNumberRestartSetting.NewPage)
                {
                    writer.WriteAttribute<string>("w:restart", OpenXmlConvert.FromLineNumberRestartSetting(pageSetup.LineNumberRestartSetting));
                }
                writer.WriteEndElement();
            }
        }

        public static void WritePageNumberType(XWriter writer, PageSetup pageSetup)
        {
            // The element is written only for a non-decimal style or an explicit start number.
            // Chapter settings alone, with decimal numbering and no start, produce no output.
            if (pageSetup.PageNumberStyle != PageNumberStyle.Decimal || pageSetup.PageStartingNumber != null)
            {
                writer.WriteStartElement("w:pgNumType");
                if (pageSetup.PageNumberStyle != PageNumberStyle.Decimal)
                {
                    writer.WriteAttribute<string>("w:fmt", NumberingPartWriter.ConvertFromNumberStyle(pageSetup.PageNumberStyle));
                }
                if (pageSetup.PageStartingNumber != null)
                {
                    writer.WriteAttribute<int>("w:start", pageSetup.PageStartingNumber.Value);
                }
                if (pageSetup.IncludeChapterNumber)
                {
                    writer.WriteAttribute<int>("w:chapStyle", pageSetup.ChapterHeadingStyleIndex);
                    // A hyphen separator is left out; any other separator type is written through
                    // the converter.
                    if (pageSetup.ChapterSeparatorType != ChapterSeparatorType.Hyphen)
                    {
                        writer.WriteAttribute<string>("w:chapSep", OpenXmlConvert.FromChapterSeparatorType(pageSetup.ChapterSeparatorType));
                    }
                }
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Writes w:cols. w:num appears only for two or more columns and w:sep only when
        /// LineBetween is true. Evenly spaced columns get one w:space taken from the collection.
        /// Otherwise equalWidth is set to false and one w:col is written per column, with a width
        /// only when it is positive.
        /// </summary>
        public static void WritePageColumns(XWriter writer, TextColumnCollection textColumnCollection)
        {
            writer.WriteStartElement("w:cols");
            if (textColumnCollection.Count > 1)
            {
                writer.WriteAttribute<int>("w:num", textColumnCollection.Count);
            }
            if (textColumnCollection.LineBetween)
            {
                writer.WriteAttribute<bool>("w:sep", textColumnCollection.LineBetween);
            }
            if (textColumnCollection.EvenlySpaced)
            {
                writer.WriteAttribute<int>("w:space", ToTwip(textColumnCollection.SpaceAfter));
            }
            else
            {
                writer.WriteAttribute<bool>("w:equalWidth", false);
                foreach (TextColumn textColumn in textColumnCollection)
                {
                    writer.WriteStartElement("w:col");
                    if (textColumn.Width > 0.0)
                    {
                        writer.WriteAttribute<int>("w:w", ToTwip(textColumn.Width));
                    }
                    writer.WriteAttribute<int>("w:space", ToTwip(textColumn.SpaceAfter));
                    writer.WriteEndElement();
                }
            }
            writer.WriteEndElement();
        }

        public static void WriteHeaderFooterReference(XWriter writer, bool isHeader, string type, string rId)
        {
            // isHeader picks between the header and footer reference element. The type string and
            // relationship id are written as given.
            writer.WriteStartElement(isHeader ? "w:headerReference" : "w:footerReference");
            writer.WriteAttribute<string>("w:type", type);
            writer.WriteAttribute<string>("r:id", rId);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Expects the declaration as name=value pairs separated by CRLF, each value wrapped in one
        /// delimiter character on each side. Splitting on both CRLF and "=" gives alternating names
        /// and values, and the loop steps two at a time. Example: version="1.0" CRLF
        /// encoding="UTF-8" writes version=1.0 and encoding=UTF-8.
        /// </summary>
        public static void WriteXmlDeclaration(XWriter writer, String declaration)
        {
            string[] nameValuePairs = declaration.Split(new[] { "\r\n", "=" }, StringSplitOptions.None);
            for (int i = 0; i < nameValuePairs.Length; i++)
            {
                string name = nameValuePairs[i];
                i++;
                string valueInQuotes = nameValuePairs[i];
                // Substring drops the first and last character of the value, which removes the
                // surrounding quotes.
                writer.WriteAttribute<string>(name, valueInQuotes.Substring(1, valueInQuotes.Length - 2));
            }
        }

        public static void WriteRelationship(XWriter writer, string id, string target, string type, bool isExternal)
        {
            // TargetMode="External" is added only for external targets; otherwise the target is
            // written as given.
            writer.WriteStartElement("Relationship");
            writer.WriteAttribute<string>("Id", id);
            writer.WriteAttribute<string>("Type", type);
            writer.WriteAttribute<string>("Target", target);
            if (isExternal)
            {
                writer.WriteAttribute<string>("TargetMode", "External");
            }
            writer.WriteEndElement();
        }

        //This method needs to ensure:
        //1. No want leading and trailing whitespace is lost
        //2. Special characters are written appropriately

        public static void WriteRunText(XWriter writer, string text, bool instrText, bool deletedText)
        {
            // Walks the text from separator to separator. Each stretch of ordinary text becomes
            // its own text element, and each separator becomes an empty element. Example: "ab" +
            // U+00AD + "cd" writes t("ab"), w:softHyphen, t("cd"). A separator at index 0 produces
            // an empty text element first, and empty input writes nothing.
            int startIndex = 0;
            int separatorIndex;
            while (startIndex < text.Length && (separatorIndex = text.IndexOfAny(OpenXmlUtilities.textSeparators, startIndex)) >= 0)
            {
                WriteRunTextInternal(writer, text.Substring(startIndex, separatorIndex - startIndex), instrText, deletedText);
                char separatorChar = text[separatorIndex];
                // Separator characters not matched here are skipped, producing no element.
                switch (separatorChar)
                {
                    case '\xAD':
                        writer.WriteElement("w:softHyphen");
                        break;

                    case '\x2011':
                        writer.WriteElement("w:noBreakHyphen");
                        break;
                }
                // Moves past the single separator character so the next search starts right after
                // it.
                startIndex = separatorIndex + 1;
            }
            // Writes the text after the last separator. A separator at the very end leaves
            // startIndex equal to the length, so no trailing empty element is written.
            if (startIndex < text.Length)
            {
                WriteRunTextInternal(writer, text.Substring(startIndex, text.Length - startIndex), instrText, deletedText);
            }
        }

        /// <summary>
        /// Instruction text takes priority over deleted text, which takes priority over plain w:t.
        /// </summary>
        private static void WriteRunTextInternal(XWriter writer, string text, bool instrText, bool deletedText)
        {
            if (instrText)
            {
                writer.WriteStartElement("w:instrText");
            }
            else if (deletedText)
            {
                writer.WriteStartElement("w:delText");
            }
            else
            {
                writer.WriteStartElement("w:t");
            }
            // xml:space="preserve" is added when the first or the last character is whitespace, so
            // " a" and "a " both get it. Empty text never does.
            if (text.Length > 0 && (char.IsWhiteSpace(text[0]) || char.IsWhiteSpace(text[text.Length - 1])))
            {
                writer.WriteAttribute<string>("xml:space", "preserve");
            }
            writer.WriteContent<string>(text);
            writer.WriteEndElement();
        }

        /// <summary>
        /// A null note writes nothing. A non-empty custom mark is written as run text; otherwise
        /// the note type picks between the footnote and endnote reference elements.
        /// </summary>
        private static void WriteNoteMark(XWriter writer, Note note)
        {
            if (note != null)
            {
                if (!string.IsNullOrEmpty(note.CustomMark))
                {
                    WriteRunText(writer, note.CustomMark, false, false);
                }
                else if ((note.NoteType == NoteType.Footnote))
                {
                    writer.WriteElement("w:footnoteRef");
                }
                else
                {
                    writer.WriteElement("w:endnoteRef");
                }
            }
        }

        /// <summary>
        /// Maps each special character to its element. Character types not listed here produce no
        /// output.
        /// </summary>
        public static void WriteInlineCharacter(XWriter writer, SpecialCharacter inlineCharacter)
        {
            switch (inlineCharacter.CharacterType)
            {
                case SpecialCharacterType.Tab:
                    writer.WriteElement("w:tab");
                    break;

                case SpecialCharacterType.LineBreak:
                case SpecialCharacterType.PageBreak:
                case SpecialCharacterType.ColumnBreak:
                    writer.WriteStartElement("w:br");
                    // A plain line break is a bare w:br. Page and column breaks add a w:type from
                    // the converter.
                    if (inlineCharacter.CharacterType != SpecialCharacterType.LineBreak)
                    {
                        writer.WriteAttribute<string>("w:type", OpenXmlConvert.FromInlineCharacterTypeToBreakType(inlineCharacter.CharacterType));
                    }
                    writer.WriteEndElement();
                    break;

                case SpecialCharacterType.Separator:
                    writer.WriteElement("w:separator");
                    break;

                case SpecialCharacterType.ContinuationSeparator:
                    writer.WriteElement("w:continuationSeparator");
                    break;

                case SpecialCharacterType.NoteMark:
                    // The owning note is found by walking up to the nearest parent of type Note.
                    // If there is none, the cast gives null and nothing is written.
                    WriteNoteMark(writer, ElementUtilities.GetParentOfType(inlineCharacter, ElementType.Note) as Note);
                    break;

                case SpecialCharacterType.CarriageReturn:
                    writer.WriteElement("w:cr");
                    break;
            }
        }

        /// <summary>
        /// An empty column collection writes no grid at all, and the column revision is then
        /// skipped as well.
        /// </summary>
        public static void WriteTableGrid(XWriter writer, TableColumnCollection columns, TableColumnCollectionRevision columnRevision)
        {
            if (columns.Count > 0)
            {
                writer.WriteStartElement("w:tblGrid");
                foreach (TableColumn column in columns)
                {
                    WriteTableColumn(writer, column);
                }
                // The grid change goes inside w:tblGrid after the gridCol elements. It calls back
                // into WriteTableGrid with a null revision, so it nests only once.
                WriteTableColumnCollectionChangeRevision(writer, columnRevision);
                writer.WriteEndElement();
            }
        }

        public static void WriteTableColumnCollectionChangeRevision(XWriter writer, TableColumnCollectionRevision revision)
        {
            // Written only for a revision that has columns. It carries just the revision id, with
            // no author or date.
            if (revision != null && revision.Columns.Count > 0)
            {
                writer.WriteStartElement("w:tblGridChange");
                writer.WriteAttribute<string>("w:id", revision.Id);
                WriteTableGrid(writer, revision.Columns, null);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Builds a hyperlink field whose instruction text is derived from the hyperlink's
        /// properties. The clones of the display inlines become the field's result inlines.
        /// </summary>
        public static Field ConvertHyperlinkToField(Hyperlink hyperlink)
        {
            Field result = new Field(hyperlink.Document, FieldType.Hyperlink, GetHyperlinkFieldInstructionText(hyperlink));
            foreach (Inline displayInline in hyperlink.DisplayInlines)
            {
                result.ResultInlines.Add(displayInline.Clone(true));
            }
            return result;
        }

        /// <summary>
        /// Returns "image/" plus the format's subtype; for example Emf gives "image/x-emf" and Svg
        /// gives "image/svg+xml". Any format not listed throws InvalidOperationException.
        /// </summary>
        public static string GetImageContentType(PictureFormat format)
        {
            string formatText;
            switch (format)
            {
                case PictureFormat.Jpeg:
                    formatText = "jpeg";
                    break;

                case PictureFormat.Gif:
                    formatText = "gif";
                    break;

                case PictureFormat.Png:
                    formatText = "png";
                    break;

                case PictureFormat.Tiff:
                    formatText = "tiff";
                    break;

                case PictureFormat.Emf:
                    formatText = "x-emf";
                    break;

                case PictureFormat.Wmf:
                    formatText = "x-wmf";
                    break;

                case PictureFormat.Svg:
                    formatText = "svg+xml";
                    break;

                default:
                    throw new InvalidOperationException("Unknown format.");
            }
            return "image/" + formatText;
        }

        /// <summary>
        /// Scans the sections before this one in its parent collection. It returns false as soon as
        /// an earlier section defines a header or footer of this type, and true if none does.
        /// Example: for the third section, when the first section has that header, the result is
        /// false; for the first section it is always true.
        /// </summary>
        public static bool IsFirstSectionOrNoInherit(Section section, HeaderFooterType hfType)
        {
            foreach (Section currentSection in section.ParentCollection)
            {
                if (ReferenceEquals(currentSection, section))
                {
                    break;
                }
                if (currentSection.HeadersFooters[hfType] != null)
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// null writes nothing. true writes a bare element; false writes the element with w:val set
        /// to false.
        /// </summary>
        public static void WriteValElement(XWriter writer, string elementName, bool? value)
        {
            if (value != null)
            {
                writer.WriteStartElement(elementName);
                if (!value.Value)
                {
                    writer.WriteAttribute<bool>("w:val", false);
                }
                writer.WriteEndElement();
            }
        }

        public static void WriteValElement(XWriter writer, string elementName, int? value)
        {
            if (value != null)
            {
                writer.WriteElement<int>(elementName, "w:val", value.Value);
            }
        }

        /// <summary>
        /// Null and empty strings both write nothing, which lets callers pass optional converter
        /// results straight through.
        /// </summary>
        public static void WriteValElement(XWriter writer, string elementName, string value)
        {
            if (!string.IsNullOrEmpty(value))
            {
                writer.WriteElement<string>(elementName, "w:val", value);
            }
        }

        /// <summary>
        /// Multiplies by the unit factor before rounding. Example: Size 10.5 with factor 2 gives
        /// 21.
        /// </summary>
        private static void WriteValElement(XWriter writer, string elementName, double? value, int factor)
        {
            if (value != null)
            {
                writer.WriteElement<int>(elementName, "w:val", ToInt32(value.Value * factor));
            }
        }

        /// <summary>
        /// null writes nothing. A missing pattern value becomes "clear", and the pattern and
        /// background colours become w:color and w:fill only when each is set.
        /// </summary>
        private static void WriteShading(XWriter writer, ShadingData? shading)
        {
            if (shading == null)
            {
                return;
            }
            writer.WriteStartElement("w:shd");
            writer.WriteAttribute<string>("w:val", string.IsNullOrEmpty(shading.Value.Val) ? "clear" : shading.Value.Val);
            if (shading.Value.Pattern != null)
            {
                writer.WriteAttribute<string>("w:color", OpenXmlConvert.FromColor(shading.Value.Pattern.Value));
            }
            if (shading.Value.Background != null)
            {
                writer.WriteAttribute<string>("w:fill", OpenXmlConvert.FromColor(shading.Value.Background.Value));
            }
            writer.WriteEndElement();
        }

        private static void WriteFonts(XWriter writer, FontsData fontsData)
        {
            // An empty fonts value writes no w:rFonts. Otherwise only the hint and the non-empty
            // font names are written as attributes.
            if (!fontsData.IsEmpty)
            {
                writer.WriteStartElement("w:rFonts");
                if (fontsData.Hint != null)
                {
                    writer.WriteAttribute<string>("w:hint", OpenXmlConvert.FromFontHint(fontsData.Hint.Value));
                }
                if (!string.IsNullOrEmpty(fontsData.ASCII))
                {
                    writer.WriteAttribute<string>("w:ascii", fontsData.ASCII);
                }
                if (!string.IsNullOrEmpty(fontsData.EastAsian))
                {
                    writer.WriteAttribute<string>("w:eastAsia", fontsData.EastAsian);
                }
                if (!string.IsNullOrEmpty(fontsData.HighANSI))
                {
                    writer.WriteAttribute<string>("w:hAnsi", fontsData.HighANSI);
                }
                if (!string.IsNullOrEmpty(fontsData.CS))
                {
                    writer.WriteAttribute<string>("w:cs", fontsData.CS);
                }
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Writes one w:tab per stop, in the collection's order.
        /// </summary>
        private static void WriteTabs(XWriter writer, TabStopCollectionData tabsData)
        {
            writer.WriteStartElement("w:tabs");
            foreach (TabStop tab in tabsData)
            {
                WriteTab(writer, tab);
            }
            writer.WriteEndElement();
        }

        private static void WriteTab(XWriter writer, TabStop tabStop)
        {
            writer.WriteStartElement("w:tab");
            // The position is converted from points to twips by multiplying by 20. Example: 36 pt
            // gives 720. The leader is left out when it is None.
            writer.WriteAttribute<int>("w:pos", ToInt32(tabStop.Position * 20));
            writer.WriteAttribute<string>("w:val", OpenXmlConvert.FromTabStopAlignment(tabStop.Alignment));
            if (tabStop.Leader != TabStopLeader.None)
            {
                writer.WriteAttribute<string>("w:leader", OpenXmlConvert.FromTabStopLeader(tabStop.Leader));
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// null writes nothing. w:ilvl is always written, and w:numId only when a numbering
        /// instance is attached, using the id GetNumId assigns to it.
        /// </summary>
        private static void WriteNumberingDefinitionInstanceReference(XWriter writer, ListFormatData numPr, NumberingDefinitionsOut numberingDefinitions)
        {
            if (numPr != null)
            {
                writer.WriteStartElement("w:numPr");
                writer.WriteElementValueAttribute<int>("w:ilvl", numPr.Ilvl);
                if (numPr.Num != null)
                {
                    writer.WriteElementValueAttribute<int>("w:numId", numberingDefinitions.GetNumId(numPr.Num));
                }
                writer.WriteEndElement();
            }
        }

        private static void WriteBorders(XWriter writer, MultipleBordersData data)
        {
            // Paragraph borders go into w:pBdr using the paragraph border type list, with
            // isParagraph set to true for the element-name mapping.
            if (data.HasSomeBorder)
            {
                WriteBorders(writer, "w:pBdr", data, ParagraphFormat.supportedBorderTypes, true);
            }
        }

        /// <summary>
        /// Finds each supported type's slot in the data through borders.GetIndex, so the data's
        /// slot order does not have to match the order of types.
        /// </summary>
        private static void WriteBorders(XWriter writer, string bordersElementName, MultipleBorders borders, MultipleBordersData bordersData, bool isParagraph)
        {
            if (bordersData.HasSomeBorder)
            {
                writer.WriteStartElement(bordersElementName);
                foreach (SingleBorderType type in borders.SupportedBorderTypes)
                {
                    SingleBorder? border = bordersData[borders.GetIndex(type, false)];
                    if (border != null)
                    {
                        WriteSingleBorder(writer, OpenXmlConvert.FromSingleBorderType(type, isParagraph), border.Value);
                    }
                }
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Adds the wrapper element only when some border is set, then delegates to the positional
        /// overload below.
        /// </summary>
        private static void WriteBorders(XWriter writer, string bordersElementName, MultipleBordersData bordersData, IList<SingleBorderType> supportedBorderTypes, bool isParagraph)
        {
            if (bordersData.HasSomeBorder)
            {
                writer.WriteStartElement(bordersElementName);
                WriteBorders(writer, bordersData, supportedBorderTypes, isParagraph);
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Position i in supportedBorderTypes selects slot i in the data. The two must line up, or
        /// a border would be written under the wrong side's element name.
        /// </summary>
        private static void WriteBorders(XWriter writer, MultipleBordersData bordersData, IList<SingleBorderType> supportedBorderTypes, bool isParagraph)
        {
            for (int i = 0; i < supportedBorderTypes.Count; i++)
            {
                SingleBorder? border = bordersData[i];
                if (border != null)
                {
                    WriteSingleBorder(writer, OpenXmlConvert.FromSingleBorderType(supportedBorderTypes[i], isParagraph), border.Value);
                }
            }
        }

        private static void WriteSingleBorder(XWriter writer, string borderElementName, SingleBorder border)
        {
            writer.WriteStartElement(borderElementName);
            // A stored OpenXML style string overrides the converted BorderStyle. A None border
            // writes only w:val.
            writer.WriteAttribute<string>("w:val", border.openXmlStyle ?? OpenXmlConvert.FromBorderStyle(border.StyleOrNone));
            if (border.StyleOrNone != BorderStyle.None)
            {
                // Width is written in eighths of a point, so 1.5 pt gives 12. Space is written
                // only when it is positive, and w:shadow only when Shadow is set.
                writer.WriteAttribute<int>("w:sz", ToInt32(border.Width * 8));
                if (border.Space > 0)
                {
                    writer.WriteAttribute<int>("w:space", border.Space);
                }
                writer.WriteAttribute<string>("w:color", OpenXmlConvert.FromColor(border.Color));
                if (border.Shadow)
                {
                    writer.WriteAttribute<string>("w:shadow", "1");
                }
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes w:spacing only when the data reports some spacing. Each attribute is added only
        /// when its value is set.
        /// </summary>
        private static void WriteSpacing(XWriter writer, ParagraphFormatData data, LineSpacingRule lineSpacingRule)
        {
            if (data.HasSpacing)
            {
                writer.WriteStartElement("w:spacing");
                if (data.SpaceBefore != null)
                {
                    writer.WriteAttribute<int>("w:before", ToTwip(data.SpaceBefore.Value));
                }
                if (data.SpaceAutoBefore != null)
                {
                    writer.WriteAttribute<bool>("w:beforeAutospacing", data.SpaceAutoBefore.Value);
                }
                if (data.SpaceAfter != null)
                {
                    writer.WriteAttribute<int>("w:after", ToTwip(data.SpaceAfter.Value));
                }
                if (data.SpaceAutoAfter != null)
                {
                    writer.WriteAttribute<bool>("w:afterAutospacing", data.SpaceAutoAfter.Value);
                }
                // The data's own rule overrides the rule passed in, and that rule is used both for
                // w:lineRule and for scaling w:line.
                if (data.LineSpacingRule.HasValue)
                {
                    lineSpacingRule = data.LineSpacingRule.Value;
                }
                if (data.LineSpacingRule.HasValue || data.LineSpacing.HasValue)
                {
                    writer.WriteAttribute<string>("w:lineRule", OpenXmlConvert.FromLineSpacingRule(lineSpacingRule));
                }
                if (data.LineSpacing.HasValue)
                {
                    // Multiple-line spacing is stored in 240ths of a line, so 1.15 gives 276.
                    // Other rules use twips, so 12 pt gives 240.
                    writer.WriteAttribute("w:line", lineSpacingRule == LineSpacingRule.Multiple ? ToInt32(data.LineSpacing.Value * 240) : ToTwip(data.LineSpacing.Value));
                }
                writer.WriteEndElement();
            }
        }

        private static void WriteIndentation(XWriter writer, ParagraphFormatData data)
        {
            // Writes w:ind only when at least one indentation value is set.
            if ((data.LeftIndentation != null) || (data.RightIndentation != null) || (data.SpecialIndentation != null))
            {
                writer.WriteStartElement("w:ind");
                if (data.LeftIndentation != null)
                {
                    writer.WriteAttribute<int>("w:left", ToTwip(data.LeftIndentation.Value));
                }
                if (data.RightIndentation != null)
                {
                    writer.WriteAttribute<int>("w:right", ToTwip(data.RightIndentation.Value));
                }
                if (data.SpecialIndentation != null)
                {
                    // The sign of SpecialIndentation chooses the attribute: a negative value is a
                    // first-line indent and a positive one is a hanging indent. The absolute value
                    // is converted to twips, so -18 pt gives w:firstLine="360".
                    writer.WriteAttribute<int>((data.SpecialIndentation.Value < 0) ? "w:firstLine" : "w:hanging", ToTwip(Math.Abs(data.SpecialIndentation.Value)));
                }
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// null writes nothing. Otherwise the alignment is mapped through the converter into w:jc.
        /// </summary>
        private static void WriteHorizontalAlignment(XWriter writer, HorizontalAlignment? alignment)
        {
            if (alignment != null)
            {
                WriteValElement(writer, "w:jc", OpenXmlConvert.FromHorizontalAlignment(alignment.Value));
            }
        }

        /// <summary>
        /// Colour is written before style. Either may be missing, so an underline with only a
        /// colour writes w:u with no w:val.
        /// </summary>
        private static void WriteRunUnderline(XWriter writer, CharacterFormatData formatData)
        {
            writer.WriteStartElement("w:u");
            if (formatData.UnderlineColor != null)
            {
                writer.WriteAttribute<string>("w:color", OpenXmlConvert.FromColor(formatData.UnderlineColor.Value));
            }
            if (formatData.UnderlineStyle != null)
            {
                writer.WriteAttribute<string>("w:val", OpenXmlConvert.FromUnderlineType(formatData.UnderlineStyle.Value));
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Subscript wins over superscript when both are true. "baseline" is returned only when
        /// both are explicitly false; every other case returns null, and no element is written.
        /// </summary>
        private static String GetVerticalAlignment(bool? subscript, bool? superscript)
        {
            if (subscript != null && subscript.Value)
            {
                return "subscript";
            }
            if (superscript != null && superscript.Value)
            {
                return "superscript";
            }
            if (subscript != null && !subscript.Value && superscript != null && !superscript.Value)
            {
                return "baseline";
            }
            return null;
        }

        /// <summary>
        /// Converts points to twips through LengthUnitConverter and rounds the result. A twip is
        /// one twentieth of a point, so 12 pt gives 240.
        /// </summary>
        public static int ToTwip(double pointValue)
        {
            return ToInt32(LengthUnitConverter.Convert(pointValue, LengthUnit.Point, LengthUnit.Twip));
        }

        private static string GetHyperlinkFieldInstructionText(Hyperlink hyperlink)
        {
            // Builds the field instruction: the address, then an \o switch for a screen tip and a
            // \t switch for a target frame when each is non-empty. Example: address Doc.docx with
            // tip "Go here" gives: Doc.docx \o "Go here".
            StringBuilder fieldInstructionText = new StringBuilder();

            // address
            fieldInstructionText.Append(QuoteFieldArgumentIfNeeded(hyperlink.Address));

            // query string URL component - this is included in the address property
            // in the object model so it doesn't need to be written separately

            // screen tip
            if (!String.IsNullOrEmpty(hyperlink.ScreenTip))
                fieldInstructionText.Append(" \\o " + QuoteFieldArgumentIfNeeded(hyperlink.ScreenTip));

            // target frame
            if (!String.IsNullOrEmpty(hyperlink.TargetFrame))
                fieldInstructionText.Append(" \\t " + QuoteFieldArgumentIfNeeded(hyperlink.TargetFrame));

            return fieldInstructionText.ToString();
        }

        /// <summary>
        /// Adds a backslash before each double quote and each backslash. It wraps the whole
        /// argument in quotes only if it contains whitespace. On the first whitespace character an
        /// opening quote is inserted at position 0, in front of the characters already copied.
        /// Example: C:\a b becomes "C:\\a b". A quote with no whitespace is escaped but not
        /// wrapped.
        /// </summary>
        private static string QuoteFieldArgumentIfNeeded(string argument)
        {
            bool quoteArgument = false;
            StringBuilder quotedArgument = new StringBuilder();
            foreach (char ch in argument)
            {
                if (Char.IsWhiteSpace(ch) && !quoteArgument)
                {
                    quoteArgument = true;
                    quotedArgument.Insert(0, '"');
                }

                // escape quotes and slashes
                if (ch == '"' || ch == '\\')
                    quotedArgument.Append('\\');

                quotedArgument.Append(ch);
            }
            if (quoteArgument)
            {
                quotedArgument.Append('"');
            }
            return quotedArgument.ToString();
        }

        /// <summary>
        /// Math.Round uses banker's rounding by default, so 2.5 gives 2 and 3.5 gives 4.
        /// </summary>
        private static int ToInt32(double value)
        {
            return (int)Math.Round(value);
        }

        private static void WriteTableColumn(XWriter writer, TableColumn column)
        {
            writer.WriteStartElement("w:gridCol");
            // A width of zero or less leaves out w:w. Otherwise the point width is multiplied by
            // 20 to give twips.
            if (column.PreferredWidth > 0.0)
            {
                writer.WriteAttribute<int>("w:w", ToInt32(column.PreferredWidth * 20));
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes each of the six look options as a "1" or "0" attribute and also folds them into a
        /// bitmask written as four hex digits in w:val. The banding bits are set when banding is
        /// off. Example: first row, first column and banded rows, without banded columns, gives
        /// 0x0020|0x0080|0x0400 = "04A0".
        /// </summary>
        private static void WriteTableLook(XWriter writer, TableStyleOptions styleOptions)
        {
            writer.WriteStartElement("w:tblLook");
            Int16 tableLook = 0;
            if (IsStyleOptionSet(styleOptions, TableStyleOptions.FirstRow))
            {
                tableLook = Convert.ToInt16(tableLook | 0x0020);
                writer.WriteAttribute<string>("w:firstRow", "1");
            }
            else
            {
                writer.WriteAttribute<string>("w:firstRow", "0");
            }
            if (IsStyleOptionSet(styleOptions, TableStyleOptions.LastRow))
            {
                tableLook = Convert.ToInt16(tableLook | 0x0040);
                writer.WriteAttribute<string>("w:lastRow", "1");
            }
            else
            {
                writer.WriteAttribute<string>("w:lastRow", "0");
            }
            if (IsStyleOptionSet(styleOptions, TableStyleOptions.FirstColumn))
            {
                tableLook = Convert.ToInt16(tableLook | 0x0080);
                writer.WriteAttribute<string>("w:firstColumn", "1");
            }
            else
            {
                writer.WriteAttribute<string>("w:firstColumn", "0");
            }
            if (IsStyleOptionSet(styleOptions, TableStyleOptions.LastColumn))
            {
                tableLook = Convert.ToInt16(tableLook | 0x0100);
                writer.WriteAttribute<string>("w:lastColumn", "1");
            }
            else
            {
                writer.WriteAttribute<string>("w:lastColumn", "0");
            }
            if (!IsStyleOptionSet(styleOptions, TableStyleOptions.BandedRows))
            {
                tableLook = Convert.ToInt16(tableLook | 0x0200);
                writer.WriteAttribute<string>("w:noHBand", "1");
            }
            else
            {
                writer.WriteAttribute<string>("w:noHBand", "0");
            }
            if (!IsStyleOptionSet(styleOptions, TableStyleOptions.BandedColumns))
            {
                tableLook = Convert.ToInt16(tableLook | 0x0400);
                writer.WriteAttribute<string>("w:noVBand", "1");
            }
            else
            {
                writer.WriteAttribute<string>("w:noVBand", "0");
            }
            // "X4" with the invariant culture always gives four upper-case hex digits.
            writer.WriteAttribute<string>("w:val", tableLook.ToString("X4", System.Globalization.CultureInfo.InvariantCulture));

            writer.WriteEndElement();
        }

        private static void WriteTableBorders(XWriter writer, TableFormatData formatData, Table table, TableFormat format)
        {
            // Borders are resolved against the given format, or against the table's own
            // TableFormat when format is null.
            if (formatData.Borders.HasSomeBorder)
            {
                WriteBorders(writer, "w:tblBorders", (format ?? table.TableFormat).Borders, formatData.Borders, false);
            }
        }

        private static void WriteTableLevelBorders(XWriter writer, TableOverrideFormatData formatData, TableOverrideFormat format)
        {
            if (formatData.Borders.HasSomeBorder)
            {
                WriteBorders(writer, "w:tblBorders", format.Borders, formatData.Borders, false);
            }
        }

        private static void WriteTableCellMargin(XWriter writer, string marginElementName, Padding? margin)
        {
            // Writes nothing for a null or empty padding. Otherwise only the sides that are set
            // are written, in the order top, left, bottom, right.
            if (margin != null)
            {
                Padding cellMargin = margin.Value;
                if (!cellMargin.IsEmpty)
                {
                    writer.WriteStartElement(marginElementName);
                    if (cellMargin.HasTop)
                    {
                        WritePointTableWidth(writer, "w:top", cellMargin.Top);
                    }
                    if (cellMargin.HasLeft)
                    {
                        WritePointTableWidth(writer, "w:left", cellMargin.Left);
                    }
                    if (cellMargin.HasBottom)
                    {
                        WritePointTableWidth(writer, "w:bottom", cellMargin.Bottom);
                    }
                    if (cellMargin.HasRight)
                    {
                        WritePointTableWidth(writer, "w:right", cellMargin.Right);
                    }
                    writer.WriteEndElement();
                }
            }
        }

        /// <summary>
        /// Wraps a point value as a point-unit TableWidth, so it shares the scaling and type
        /// attribute of WriteTableWidth.
        /// </summary>
        private static void WritePointTableWidth(XWriter writer, string tableWidthElementName, double value)
        {
            WriteTableWidth(writer, tableWidthElementName, new TableWidth(value, TableWidthUnit.Point));
        }

        private static void WriteTablePositioning(XWriter writer, TablePositioningData positioningData)
        {
            writer.WriteStartElement("w:tblpPr");
            WriteDistanceFromSurroundingText(writer, positioningData.DistanceFromSurroundingText);
            // A Column horizontal anchor and a Margin vertical anchor are left out; other anchors
            // are written through the converter.
            if (positioningData.HorizontalPosition.RelativeTo != HorizontalPositionAnchor.Column)
            {
                writer.WriteAttribute<string>("w:horzAnchor", OpenXmlConvert.FromHorizontalPositionAnchor(positioningData.HorizontalPosition.RelativeTo));
            }
            WriteHorizontalPosition(writer, positioningData.HorizontalPosition);
            if (positioningData.VerticalPosition.RelativeTo != VerticalPositionAnchor.Margin)
            {
                writer.WriteAttribute<string>("w:vertAnchor", OpenXmlConvert.FromVerticalPositionAnchor(positioningData.VerticalPosition.RelativeTo));
            }
            WriteVerticalPosition(writer, positioningData.VerticalPosition);
            writer.WriteEndElement();
            // w:tblOverlap is written after tblpPr has been closed, so it is a sibling and not a
            // child. It appears only when AllowOverflow is explicitly false.
            if (positioningData.AllowOverflow == false)
            {
                writer.WriteElementValueAttribute("w:tblOverlap", "never");
            }
        }

        private static void WriteDistanceFromSurroundingText(XWriter writer, Padding distance)
        {
            WriteTablePositioningAttribute(writer, "w:leftFromText", distance.Left);
            WriteTablePositioningAttribute(writer, "w:rightFromText", distance.Right);
            WriteTablePositioningAttribute(writer, "w:topFromText", distance.Top);
            WriteTablePositioningAttribute(writer, "w:bottomFromText", distance.Bottom);
        }

        /// <summary>
        /// A zero distance is left out. Other distances are multiplied by 20 and rounded, so 9 pt
        /// gives 180.
        /// </summary>
        private static void WriteTablePositioningAttribute(XWriter writer, string attributeName, double distance)
        {
            if (distance != 0)
            {
                writer.WriteAttribute<int>(attributeName, ToInt32(distance * 20));
            }
        }

        private static void WriteHorizontalPosition(XWriter writer, HorizontalPosition position)
        {
            WriteTablePositioningAttribute(writer, "w:tblpX", position.Value);
            // A plain Position type writes only the numeric offset. Other types add a tblpXSpec
            // value from the converter, and the vertical case below works the same way.
            if (position.PositionType != HorizontalPositionType.Position)
            {
                writer.WriteAttribute<string>("w:tblpXSpec", OpenXmlConvert.FromHorizontalPositionType(position.PositionType));
            }
        }

        private static void WriteVerticalPosition(XWriter writer, VerticalPosition position)
        {
            WriteTablePositioningAttribute(writer, "w:tblpY", position.Value);
            if (position.PositionType != VerticalPositionType.Position)
            {
                writer.WriteAttribute<string>("w:tblpYSpec", OpenXmlConvert.FromVerticalPositionType(position.PositionType));
            }
        }

        private static void WriteTableWidth(XWriter writer, string tableWidthElementName, TableWidth tableWidth)
        {
            writer.WriteStartElement(tableWidthElementName);
            // The factor comes from OpenXmlUtilities.GetTableWidthFactor for the unit, and the
            // unit itself is written as w:type.
            writer.WriteAttribute<int>("w:w", ToInt32(tableWidth.Value * OpenXmlUtilities.GetTableWidthFactor(tableWidth.Unit)));
            writer.WriteAttribute<string>("w:type", OpenXmlConvert.FromTableWidthUnit(tableWidth.Unit));
            writer.WriteEndElement();
        }

        private static void WriteTableRowHeight(XWriter writer, TableRowHeight rowHeight)
        {
            writer.WriteStartElement("w:trHeight");
            writer.WriteAttribute<string>("w:hRule", OpenXmlConvert.FromTableRowHeightRule(rowHeight.Rule));
            // The height rule is always written, and the height in points is multiplied by 20.
            // Example: 14.4 pt gives 288.
            writer.WriteAttribute<int>("w:val", ToInt32(rowHeight.Value * 20));
            writer.WriteEndElement();
        }

        private static void WriteVerticalMerge(XWriter writer, Merge vMerge)
        {
            // None writes nothing. Any other non-Continue value writes w:val="restart".
            if (vMerge != Merge.None)
            {
                writer.WriteStartElement("w:vMerge");
                //Continue is the default value
                if (vMerge != Merge.Continue)
                {
                    writer.WriteAttribute<string>("w:val", "restart");
                }
                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Returns null when the row has no parent table or the table has no style. Otherwise it
        /// ORs one flag per active conditional format and returns the result as a 12-digit binary
        /// string. Example: first row plus odd banded rows gives 0x0800|0x0020, which is
        /// "100000100000".
        /// </summary>
        internal static String GenerateCnfStyle(TableRow row)
        {
            if (row == null || row.Parent == null)
            {
                return null;
            }
            TableFormat rowFormat = row.Parent.TableFormat;
            if (rowFormat.Style == null)
            {
                return null;
            }
            Int16 cnfStyle = 0;

            foreach (TableStyleFormat styleFormat in rowFormat.Style.GetActiveConditionalFormats(rowFormat.StyleOptions, row))
            {
                cnfStyle = ApplyCnfStyleFlag(styleFormat.FormatType, cnfStyle);
            }
            
            // PadLeft keeps the leading zeros, so a result with only the bottom-right flag set
            // becomes "000000000001".
            return Convert.ToString(cnfStyle, 2).PadLeft(12, '0');
        }

        /// <summary>
        /// Works like the row overload, but reaches the table through the cell's row and asks for
        /// the conditional formats active for this particular cell.
        /// </summary>
        internal static String GenerateCnfStyle(TableCell cell)
        {
            if (cell == null || cell.Parent == null || cell.Parent.Parent == null)
            {
                return null;
            }

            TableFormat rowFormat = cell.Parent.Parent.TableFormat;
            if (rowFormat.Style == null)
            {
                return null;
            }
            Int16 cnfStyle = 0;

            foreach (TableStyleFormat styleFormat in rowFormat.Style.GetActiveConditionalFormats(rowFormat.StyleOptions, cell))
            {
                cnfStyle = ApplyCnfStyleFlag(styleFormat.FormatType, cnfStyle);
            }

            return Convert.ToString(cnfStyle, 2).PadLeft(12, '0');
        }

        /// <summary>
        /// Each format type sets one bit, from 0x0800 for the first row down to 0x0001 for the
        /// bottom-right cell, so the binary string reads in that order from left to right. Types
        /// not listed leave the value unchanged.
        /// </summary>
        private static Int16 ApplyCnfStyleFlag(TableStyleFormatType type, Int16 cnfStyle)
        {
            switch (type)
            {
                case TableStyleFormatType.FirstRow:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0800);
                    }
                case TableStyleFormatType.LastRow:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0400);
                    }
                case TableStyleFormatType.FirstColumn:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0200);
                    }
                case TableStyleFormatType.LastColumn:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0100);
                    }
                case TableStyleFormatType.OddBandedColumns:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0080);
                    }
                case TableStyleFormatType.EvenBandedColumns:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0040);
                    }
                case TableStyleFormatType.OddBandedRows:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0020);
                    }
                case TableStyleFormatType.EvenBandedRows:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0010);
                    }
                case TableStyleFormatType.TopLeftCell:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0008);
                    }
                case TableStyleFormatType.TopRightCell:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0004);
                    }
                case TableStyleFormatType.BottomLeftCell:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0002);
                    }
                case TableStyleFormatType.BottomRightCell:
                    {
                        return Convert.ToInt16(cnfStyle | 0x0001);
                    }
                default:
                    {
                        return cnfStyle;
                    }
            }
        }

        private static bool IsStyleOptionSet(TableStyleOptions styleOptions, TableStyleOptions singleOption)
        {
            // True only when every bit of singleOption is set in styleOptions.
            return (styleOptions & singleOption) == singleOption;
        }

        /// <summary>
        /// Writes out the frame properties of a text frame.
        /// </summary>
        /// <param name="writer">The Xml writer</param>
        /// <param name="data">paragraph format data of a text box</param>
        private static void WriteTextFrameProperties(XWriter writer, TextFrameFormatData data)
        {
            // Writes only values that differ from the defaults. hAnchor and vAnchor are always
            // written. The integer fields are written as stored, which CheckTextFrame fills in
            // twips. anchorLock appears only when true, lines only when not 1, and wrap only when
            // it is not "around".
            writer.WriteStartElement("w:framePr");
            if (data.AnchorLock.HasValue)
            {
                if (data.AnchorLock.Value)
                {
                    writer.WriteAttribute<String>("w:anchorLock", "1");
                }
            }
            if (!string.IsNullOrEmpty(data.DropCap))
            {
                writer.WriteAttribute<string>("w:dropCap", data.DropCap);
            }
            if (data.Height != 0)
            {
                writer.WriteAttribute<int>("w:h", data.Height);
            }
            writer.WriteAttribute<string>("w:hAnchor", OpenXmlConvert.FromHorizontalPositionAnchor(data.HorizontalAnchor));
            if (data.HorizontalSpacingRule != TableRowHeightRule.Auto)
            {
                writer.WriteAttribute<string>("w:hRule", OpenXmlConvert.FromTableRowHeightRule(data.HorizontalSpacingRule));
            }
            if (data.HorizontalPaddingSpace != 0)
            {
                writer.WriteAttribute<int>("w:hSpace", data.HorizontalPaddingSpace);
            }
            if (data.DropCapLines != 1)
            {
                writer.WriteAttribute<int>("w:lines", data.DropCapLines);
            }
            writer.WriteAttribute<string>("w:vAnchor", OpenXmlConvert.FromVerticalPositionAnchor(data.VerticalAnchor));
            if (data.VerticalPaddingSpace != 0)
            {
                writer.WriteAttribute<int>("w:vSpace", data.VerticalPaddingSpace);
            }
            if (data.Width != 0)
            {
                writer.WriteAttribute<int>("w:w", data.Width);
            }
            if (data.TextWrap != "around")
            {
                writer.WriteAttribute<string>("w:wrap", data.TextWrap);
            }
            if (data.X != 0)
            {
                writer.WriteAttribute<int>("w:x", data.X);
            }
            if (data.HorizontalAlignment != null)
            {
                writer.WriteAttribute<string>("w:xAlign", OpenXmlConvert.FromHorizontalPositionType(data.HorizontalAlignment.Value));
            }
            if (data.Y != 0)
            {
                writer.WriteAttribute<int>("w:y", data.Y);
            }
            if (data.VerticalAlignment != null)
            {
                writer.WriteAttribute<string>("w:yAlign", OpenXmlConvert.FromVerticalPositionType(data.VerticalAlignment.Value));
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Returns false, changing nothing, when the text box has adjust values, non-empty
        /// metadata, a non-floating layout, or an internal margin other than Padding(2, 0).
        /// Otherwise it copies position, anchors, size, fill and outline from the floating layout
        /// into the box's TextFrameFormatData and returns true.
        /// </summary>
        public static bool CheckTextFrame(TextBox frame)
        {
            TextFrameFormatData textFrameFormatData = frame.TextFrameFormat;

            if ((frame.AdjustValues != null && frame.AdjustValues.Count > 0) || (frame.HasMetadata &&
              !frame.Metadata.IsEmpty) ||
                !frame.Layout.IsFloating || frame.TextBoxFormat.InternalMargin != new Padding(2, 0))
                return false;

            FloatingLayout layout = (FloatingLayout)frame.Layout;

            // An absolute position is stored as an X offset in twips with no alignment. Any other
            // position type stores X as 0 together with the alignment, which makes
            // WriteTextFrameProperties leave out w:x. The vertical branch below does the same for
            // Y.
            if (layout.HorizontalPosition.PositionType == HorizontalPositionType.Position)
            {
                // The cast truncates rather than rounds, so 10.97 twips is stored as 10.
                textFrameFormatData.X = (int)LengthUnitConverter.Convert(layout.HorizontalPosition.Value, LengthUnit.Point, LengthUnit.Twip);
                textFrameFormatData.HorizontalAlignment = null;
            }
            else
            {
                textFrameFormatData.X = 0;
                textFrameFormatData.HorizontalAlignment = layout.HorizontalPosition.PositionType;
            }
            textFrameFormatData.HorizontalAnchor = layout.HorizontalPosition.RelativeTo;

            if (layout.VerticalPosition.PositionType == VerticalPositionType.Position)
            {
                textFrameFormatData.Y = (int)LengthUnitConverter.Convert(layout.VerticalPosition.Value, LengthUnit.Point, LengthUnit.Twip);
                textFrameFormatData.VerticalAlignment = null;
            }
            else
            {
                textFrameFormatData.Y = 0;
                textFrameFormatData.VerticalAlignment = layout.VerticalPosition.PositionType;
            }
            textFrameFormatData.VerticalAnchor = layout.VerticalPosition.RelativeTo;

            // An unset size is NaN and is stored as 0, which makes WriteTextFrameProperties leave
            // out w:w and w:h.
            textFrameFormatData.Width = (!double.IsNaN(layout.Size.Width)) ? (int)LengthUnitConverter.Convert(layout.Size.Width, LengthUnit.Point, LengthUnit.Twip) : 0;
            textFrameFormatData.Height = (!double.IsNaN(layout.Size.Height)) ? (int)LengthUnitConverter.Convert(layout.Size.Height, LengthUnit.Point, LengthUnit.Twip) : 0;
            textFrameFormatData.BackgroundColor = (frame.Fill.IsEmpty ? default(Color?) : frame.Fill.PrimaryColor);
            // No border is stored when the outline width is zero or less or the outline fill is
            // empty. Otherwise a single border is built from the outline colour and width, keeping
            // the Space of any border already stored.
            textFrameFormatData.Border = (frame.Outline.Width <= 0 || frame.Outline.Fill.IsEmpty ? default(SingleBorder?) : new SingleBorder(BorderStyle.Single, frame.Outline.Fill.PrimaryColor, frame.Outline.Width, textFrameFormatData.Border != null ? textFrameFormatData.Border.GetValueOrDefault().Space : 0));
            return true;
        }
    }
}
