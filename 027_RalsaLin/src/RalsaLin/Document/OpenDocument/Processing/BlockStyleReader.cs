/*
 * Turns an OpenDocument paragraph style element, read through OdtXmlTextReader, into paragraph and
 * character format data, and registers the result in the shared OdtReaderContext.
 * ReadParagraphStyle walks the style's children. It hands text properties to InlineStyleReader and
 * paragraph properties to ReadParagraphProperties, which maps attributes onto ParagraphFormatData
 * and then reads nested drop-cap and tab-stop elements. Attributes with no matching case are
 * reported through OdtExtensions.PrintSkippedAttributeInfo, while unmatched child elements are
 * passed over without a report. The state shared between calls is the reader's position plus the
 * context's drop-cap map, named styles and default style.
 */
namespace RalsaLin.Document.OpenDocument.Processing
{
    #region Imports

    using System;
    using System.Collections.Generic;
    using Document.OpenDocument.Models;
    using Document.OpenDocument.Styles;
    using Document.StyleImplementation;

    #endregion

    /// <summary>
    /// Holds no fields; all state lives in the reader and context passed to each method.
    /// </summary>
    internal static class BlockStyleReader
    {
        #region Methods

        /// <summary>
        /// Builds drop-cap settings from the attributes of a drop-cap element; a missing attribute
        /// leaves that property as new OdtDropCapProperties() set it.
        /// </summary>
        private static OdtDropCapProperties ReadDropCap(OdtXmlTextReader reader)
        {
            OdtDropCapProperties result = new OdtDropCapProperties();
            foreach (KeyValuePair<String, String> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    // Int32.Parse accepts only integer text, so a value such as "2.5" or an empty
                    // string throws FormatException out of this reader.
                    case "style:length":
                        result.Length = Int32.Parse(attribute.Value);
                        break;
                    case "style:lines":
                        result.Lines = Int32.Parse(attribute.Value);
                        break;
                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                        break;
                }
            }
            
            return result;
        }

        /// <summary>
        /// Reads one tab-stop element. Absent attributes keep the defaults below, so a bare element
        /// yields a stop at position 0 with no alignment and no leader.
        /// </summary>
        private static TabStop ReadTabStop(OdtXmlTextReader reader)
        {
            TabStopAlignment alignment = TabStopAlignment.None;
            Double position = 0.0;
            TabStopLeader leader = TabStopLeader.None;

            foreach (KeyValuePair<String, String> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "style:type":
                        alignment = attribute.Value.ToTabStopAlignment();
                        break;
                    case "style:position":
                        position = attribute.Value.ToPoint();
                        break;
                    case "style:leader-style":
                        leader = attribute.Value.ToTabStopLeader();
                        break;
                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                        break;
                }
            }

            return new TabStop(position, alignment, leader);
        }

        /// <summary>
        /// Deferred iterator: nothing is read from the reader until the caller enumerates the
        /// sequence, which ReadParagraphProperties does at once inside its style:tab-stops case.
        /// Only style:tab-stop children produce items, and any other child is skipped without
        /// output.
        /// </summary>
        private static IEnumerable<TabStop> ReadTabStops(OdtXmlTextReader reader)
        {
            foreach (String child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:tab-stop":
                        yield return ReadTabStop(reader);
                        break;
                }
            }
        }

        /// <summary>
        /// Maps a paragraph-properties element onto a fresh ParagraphFormatData and returns it. The
        /// page number and drop-cap settings found along the way come back through the out
        /// parameters instead. All attributes are handled first, then child elements.
        /// </summary>
        private static ParagraphFormatData ReadParagraphProperties(OdtXmlTextReader reader, OdtReaderContext context, out Int32? pageNumber, out OdtDropCapProperties? dropCapProperties)
        {
            ParagraphFormatData resultData = new ParagraphFormatData { Document = context.Document };
            // Background colour and borders are written through this ParagraphFormat built over
            // resultData, while the other properties are assigned to resultData directly;
            // resultData is what the method returns.
            ParagraphFormat format = new ParagraphFormat(resultData);

            // Border and padding attributes can arrive in any order, and a shorthand such as
            // fo:border or fo:padding covers several sides. So they are only collected here and
            // resolved per side after the attribute loop.
            Int32? paddingAll = null;
            Int32? paddingBottom = null;
            Int32? paddingLeft = null;
            Int32? paddingRight = null;
            Int32? paddingTop = null;
            OdtFoBorder border = null;
            OdtFoBorder borderBottom = null;
            OdtFoBorder borderLeft = null;
            OdtFoBorder borderRight = null;
            OdtFoBorder borderTop = null;

            // Shared and per-side style:border-line-width values, collected like the fo:border
            // ones above.
            OdtStyleBorderLine borderLine = null;
            OdtStyleBorderLine borderLineBottom = null;
            OdtStyleBorderLine borderLineLeft = null;
            OdtStyleBorderLine borderLineRight = null;
            OdtStyleBorderLine borderLineTop = null;

            // Out parameters must be assigned on every path; they stay null unless a page number
            // or drop-cap element is found.
            pageNumber = null;
            dropCapProperties = null;

            foreach (KeyValuePair<String, String> attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "fo:background-color":
                        // When ToColor yields null, the colour is set to Color.Empty rather than
                        // left unassigned.
                        format.BackgroundColor = attribute.Value.ToColor() ?? Color.Empty;
                        break;
                    case "fo:border":
                        border = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Outside);
                        break;
                    case "fo:border-bottom":
                        borderBottom = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Bottom);
                        break;
                    case "fo:border-left":
                        borderLeft = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Left);
                        break;
                    case "fo:border-right":
                        borderRight = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Right);
                        break;
                    case "fo:border-top":
                        borderTop = OdtFoBorder.Parse(attribute.Value, MultipleBorderTypes.Top);
                        break;
                    // Both flags are written each time, so at most one is true. "page" gives
                    // PageBreakBefore true and ColumnBreakBefore false, "column" the reverse, and
                    // any other value such as "auto" clears both.
                    case "fo:break-before":
                        resultData.PageBreakBefore = attribute.Value == "page";
                        resultData.ColumnBreakBefore = attribute.Value == "column";
                        break;
                    // Three-way mapping: "always" sets true, "auto" false, and any other value
                    // stores null.
                    case "fo:keep-together":
                        resultData.KeepLinesTogether = attribute.Value switch
                        {
                            "always" => true,
                            "auto" => false,
                            _ => null,
                        };
                        break;
                    // Same three-way mapping as fo:keep-together: "always" true, "auto" false,
                    // anything else null.
                    case "fo:keep-with-next":
                        resultData.KeepWithNext = attribute.Value switch
                        {
                            "always" => true,
                            "auto" => false,
                            _ => null,
                        };
                        break;
                    case "fo:line-height":
                        {
                            Double value = attribute.Value.ToLength(out String unit);

                            // A percentage becomes a multiple of single spacing, so "150%" gives
                            // LineSpacing 1.5 with rule Multiple. Any other unit is converted to
                            // points with rule Exactly. Because style:line-height-at-least writes
                            // the same two properties, whichever of the two attributes comes later
                            // decides.
                            if (unit == "%")
                            {
                                resultData.LineSpacing = value / 100.0;
                                resultData.LineSpacingRule = LineSpacingRule.Multiple;
                            }
                            else
                            {
                                resultData.LineSpacing = value.ToPoint(unit.ToLengthUnit().Value);
                                resultData.LineSpacingRule = LineSpacingRule.Exactly;
                            }
                        }
                        break;
                    // Top and bottom margins become space after and before the paragraph; left and
                    // right margins become indentation.
                    case "fo:margin-bottom":
                        resultData.SpaceAfter = attribute.Value.ToPoint();
                        break;
                    case "fo:margin-left":
                        resultData.LeftIndentation = attribute.Value.ToPoint();
                        break;
                    case "fo:margin-right":
                        resultData.RightIndentation = attribute.Value.ToPoint();
                        break;
                    case "fo:margin-top":
                        resultData.SpaceBefore = attribute.Value.ToPoint();
                        break;
                    // Padding is converted to points and rounded with RoundToInt, since the
                    // per-side padding values are held as Int32?.
                    case "fo:padding":
                        paddingAll = attribute.Value.ToPoint().RoundToInt();
                        break;
                    case "fo:padding-bottom":
                        paddingBottom = attribute.Value.ToPoint().RoundToInt();
                        break;
                    case "fo:padding-left":
                        paddingLeft = attribute.Value.ToPoint().RoundToInt();
                        break;
                    case "fo:padding-right":
                        paddingRight = attribute.Value.ToPoint().RoundToInt();
                        break;
                    case "fo:padding-top":
                        paddingTop = attribute.Value.ToPoint().RoundToInt();
                        break;
                    // Only the orphan count is read. Any integer above 1 turns widow control on,
                    // so "2" gives true and "0" or "1" gives false; a non-integer value makes
                    // Int32.Parse throw.
                    case "fo:orphans":
                        resultData.WidowControl = Int32.Parse(attribute.Value) > 1;
                        break;
                    case "fo:text-align":
                        resultData.Alignment = attribute.Value.ToHorizontalAlignment();
                        break;
                    // The sign is flipped: an indent that converts to 12 points is stored as
                    // SpecialIndentation -12, and a negative indent becomes positive.
                    case "fo:text-indent":
                        resultData.SpecialIndentation = -attribute.Value.ToPoint();
                        break;
                    case "style:border-line-width":
                        borderLine = OdtStyleBorderLine.Parse(attribute.Value);
                        break;
                    case "style:border-line-width-bottom":
                        borderLineBottom = OdtStyleBorderLine.Parse(attribute.Value);
                        break;
                    case "style:border-line-width-left":
                        borderLineLeft = OdtStyleBorderLine.Parse(attribute.Value);
                        break;
                    case "style:border-line-width-right":
                        borderLineRight = OdtStyleBorderLine.Parse(attribute.Value);
                        break;
                    case "style:border-line-width-top":
                        borderLineTop = OdtStyleBorderLine.Parse(attribute.Value);
                        break;
                    // Only the exact text "true" gives true; "false", "TRUE" or any other value
                    // gives false, and the same holds for style:join-border below.
                    case "style:contextual-spacing":
                        resultData.NoSpaceBetweenParagraphsOfSameStyle = attribute.Value == "true";
                        break;
                    case "style:join-border":
                        resultData.JoinBorder = attribute.Value == "true";
                        break;
                    // Sets the minimum-height rule; it shares LineSpacing and LineSpacingRule with
                    // fo:line-height, so the later of the two attributes wins.
                    case "style:line-height-at-least":
                        resultData.LineSpacing = attribute.Value.ToPoint();
                        resultData.LineSpacingRule = LineSpacingRule.AtLeast;
                        break;
                    // A value that is not an integer, such as "auto", fails TryParse, and the
                    // inner break leaves the switch before the assignment, so pageNumber stays
                    // null.
                    case "style:page-number":
                        {
                            if (!Int32.TryParse(attribute.Value, out Int32 pageNumberValue))
                            {
                                break;
                            }

                            pageNumber = pageNumberValue;
                        }
                        break;
                    case "style:writing-mode":
                        resultData.RightToLeft = attribute.Value.IsRightToLeft();
                        break;
                    // Unhandled attributes are only reported, never stored.
                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attribute.Key);
                        break;
                }
            }

            // Each side gets its own border, width and padding together with the shared fo:border,
            // style:border-line-width and fo:padding values, and SetBorder combines them. Any of
            // these may be null when its attribute was absent.
            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Bottom,
                borderBottom,
                border,
                borderLineBottom,
                borderLine,
                paddingBottom,
                paddingAll);

            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Left,
                borderLeft,
                border,
                borderLineLeft,
                borderLine,
                paddingLeft,
                paddingAll);

            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Right,
                borderRight,
                border,
                borderLineRight,
                borderLine,
                paddingRight,
                paddingAll);

            FormatReaderUtility.SetBorder(
                format.Borders,
                MultipleBorderTypes.Top,
                borderTop,
                border,
                borderLineTop,
                borderLine,
                paddingTop,
                paddingAll);

            // Child elements are read only after all attributes. Only drop-cap and tab-stops
            // children are handled; others are passed over.
            foreach (String child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:drop-cap":
                        dropCapProperties = ReadDropCap(reader);
                        break;
                    case "style:tab-stops":
                        // Tab stops are appended to any collection already on resultData, so a
                        // second tab-stops element adds to the first rather than replacing it;
                        // with none yet, the empty collection is the start.
                        TabStopCollectionData tabs = resultData.Tabs ?? TabStopCollectionData.Empty;

                        foreach (TabStop tabStop in ReadTabStops(reader))
                        {
                            // Inserting at Count appends, keeping stops in document order, and the
                            // collection returned by Insert is the one kept, hence the
                            // reassignment.
                            tabs = tabs.Insert(tabs.Count, tabStop);
                        }

                        resultData.Tabs = tabs;
                        break;
                }
            }

            return resultData;
        }

        /// <summary>
        /// Reads a paragraph style element's children and builds an OdtParagraphStyle from them.
        /// The style is registered under name in context.ParagraphStyles, or as the context's
        /// default paragraph style when name is null.
        /// </summary>
        public static OdtStyleBase ReadParagraphStyle(OdtXmlTextReader reader, OdtReaderContext context, String name)
        {
            ParagraphFormatData paragraphFormat = null;
            CharacterFormatData characterFormat = null;
            Int32? outlineLevel = null;
            Boolean? suppressAutoHyphens = null;

            // If a child kind appears more than once, the later one replaces the earlier result.
            foreach (String child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:text-properties":
                        // The hyphenation flag comes from the text properties but belongs to the
                        // paragraph format, so it is held here and copied across after the loop.
                        characterFormat = InlineStyleReader.ReadTextProperties(reader, context, out suppressAutoHyphens);
                        break;
                    case "style:paragraph-properties":
                        OdtDropCapProperties? dropCapProperties;
                        paragraphFormat = ReadParagraphProperties(reader, context, out outlineLevel, out dropCapProperties);

                        // Drop-cap settings are kept in the context keyed by the style name, not
                        // in the style object itself.
                        if (dropCapProperties.HasValue)
                        {
                            context.DropCapProperties[name] = dropCapProperties.Value;
                        }
                        break;
                }
            }

            // A style with no paragraph or text properties still gets empty format data, so
            // OdtParagraphStyle receives non-null objects.
            if (paragraphFormat == null)
            {
                paragraphFormat = new ParagraphFormatData();
            }

            if (characterFormat == null)
            {
                characterFormat = new CharacterFormatData();
            }

            // Copied only when the text properties set it, and only after the defaults above, so
            // it lands even when there was no paragraph-properties child.
            if (suppressAutoHyphens != null)
            {
                paragraphFormat.SuppressAutoHyphens = suppressAutoHyphens;
            }

            OdtParagraphStyle result = new OdtParagraphStyle(paragraphFormat, characterFormat, outlineLevel);

            // The assignment expression yields the stored style, so the same object is both
            // registered and returned.
            if (name != null)
            {
                return context.ParagraphStyles[name] = result;
            }

            // A nameless style becomes the default paragraph style, replacing any earlier default.
            return context.DefaultParagraphStyle = result;
        }
        #endregion
    }
}
