/*
 * Turns the computed CSS of an HTML element's style chain into document-model formatting for
 * characters, paragraphs, lists, tables, rows, cells, sections, pictures, horizontal rules, form
 * fields and groups. Each public entry point walks an HtmlElementStyle as key/value pairs and
 * switches on the property name. Where a value needs context, such as em, rem or % units,
 * direction or display, it follows ParentStyle links upward. Raw strings go through small
 * converters that yield points. Font sizes, sizes, border widths and colors are kept in shared
 * static caches keyed by the raw string; the size caches hold delegates that are evaluated against
 * each caller's style, so relative units still follow the current element. Some helpers write back
 * into the HTML tree, copying legacy attributes into inline style declarations.
 */
using RalsaLin.Office.Caching;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Html;
using RalsaLin.Office.Html.Style;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using RalsaLin.Office.Document;

namespace RalsaLin.Office.Document.Html
{
    /// <summary>
    /// Represents a collection of static methods that convert the style of an HTML element to the equivalent formatting of a RalsaLin.Office.Documents model.
    /// </summary>
    internal static class HtmlReaderStyleUtility
    {
        #region Fields
        /// <summary>
        /// Maps a raw font-size string to a resolver delegate and is constructed with 50 as its
        /// argument. The cache holds a delegate rather than a number because em and % sizes depend
        /// on the parent chain of whichever style asks. One parsed string such as "1.5em" can then
        /// serve every element while still giving each element its own result.
        /// </summary>
        private static readonly ConcurrentCache<string, Func<HtmlElementStyle, double?>> cachedFontSizes = new ConcurrentCache<string, Func<HtmlElementStyle, double?>>(
            50);

        /// <summary>
        /// Keyed by the raw value together with the allowUnitless flag. The same text "10" resolves
        /// to pixels when unitless numbers are allowed and to no size otherwise, so the two cases
        /// must not share an entry.
        /// </summary>
        private static readonly ConcurrentCache<Tuple<string, bool>, Func<HtmlElementStyle, double?>> sizes = new ConcurrentCache<Tuple<string, bool>, Func<HtmlElementStyle, double?>>(
            50);

        /// <summary>
        /// Border-width resolvers keyed by the raw width string. Like the size caches it stores
        /// delegates, so "0.1em" yields a different width for elements with different font sizes.
        /// </summary>
        private static readonly ConcurrentCache<string, Func<HtmlElementStyle, double?>> borderWidths = new ConcurrentCache<string, Func<HtmlElementStyle, double?>>(
            50);

        /// <summary>
        /// Parsed colors keyed by the raw string. The nullable value lets a failed parse come back
        /// as null, which TryGetColor turns into Color.Empty and a false result.
        /// </summary>
        private static readonly ConcurrentCache<string, Color?> colors = new ConcurrentCache<string, Color?>(50);

        /// <summary>
        /// Characters stripped from each comma-separated font family entry: whitespace and both
        /// quote kinds. For example, " 'My Font' " becomes My Font.
        /// </summary>
        private static readonly char[] fontFamilyTrimChars = new char[] { '\r', '\n', '\t', ' ', '"', '\'' };
        #endregion Fields

        #region Methods

        /// <summary>
        /// Applies the visibility and display properties of the specified style to the specified <paramref name="inlines"/> collection.
        /// </summary>
        /// <param name="inlines">The <see cref="IList{T}"/> that contains the inlines whose visibility and display formatting should be updated. Cannot be null.</param>
        /// <param name="index">The zero based index of the first inline whose visibility and display formatting should be updated.</param>
        /// <param name="style">The <see cref="HtmlElementStyle"/> that defines the visibility and display of the inlines at the specified <paramref name="index"/> and after. Cannot be null.</param>
        public static void ApplyInlineStyle(IList<Inline> inlines, int index, HtmlElementStyle style)
        {
            // Nothing is applied when index is at or past the end. For example, index 3 with three
            // inlines returns at once, because there are no inlines produced by this element to
            // format.
            if (style == null || inlines == null || inlines.Count <= index)
                return;

            // Each declared property is visited once. Only display, background, vertical-align and
            // text-decoration-line are handled in the loop. Legacy font tag attributes are handled
            // after it.
            foreach (var item in style)
            {
                var key = item.Key;
                switch (key)
                {
                    case "display":
                        if (item.Value == "none")
                        {
                            // Formats run from index to the end of the list, which covers every
                            // inline appended since the element started. GetCharacterFormats
                            // flattens hyperlinks into their display runs and yields nothing for
                            // fields, pictures or bookmarks.
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.Superscript == null)
                                        format.Hidden = true;
                                }
                            }
                        }
                        
                        break;

                    case "background":
                        Color color;

                        // A background that does not parse as a color changes nothing. The break
                        // inside the if and the one after it both leave the switch.
                        if (TryGetColor(item.Value, style, out color))
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    // Colors that fit the highlight palette become a highlight;
                                    // any other color becomes character shading. Each is written
                                    // only where the format has no value of its own in Data, so a
                                    // highlight or shading that is already present stays.
                                    if (CharacterFormat.IsHighlightColorSupported(color))
                                    {
                                        if (format.Data.HighlightColor == null)
                                            format.HighlightColor = color;
                                    }
                                    else
                                    {
                                        if (format.Data.Shading == null)
                                            format.BackgroundColor = color;
                                    }
                                }
                            }

                            break;
                        }

                        break;

                    case "vertical-align":
                        // "sub" and "super" set the flags only on formats with no explicit value
                        // for that flag. Subscript and superscript are checked independently.
                        if (item.Value == "sub")
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.Subscript == null)
                                        format.Subscript = true;
                                }
                            }
                        }
                        else if (item.Value == "super")
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.Superscript == null)
                                        format.Superscript = true;
                                }
                            }
                        }
                        else
                        {
                            // Any other value is tried as a length that raises or lowers the text.
                            // TryGetCharacterPosition accepts absolute units, em and rem, and a %
                            // of the line-height. A zero length also succeeds and writes a
                            // position of 0.
                            double result;
                            if (TryGetCharacterPosition(item.Value, style, out result))
                            {
                                for (int i = index; i < inlines.Count; i++)
                                {
                                    foreach (var format in GetCharacterFormats(inlines[i]))
                                    {
                                        if (format.Data.Position == null)
                                            format.Position = result;
                                    }
                                }
                            }
                            else if (item.Value == "baseline")
                            {
                                // "baseline" clears both flags. Unlike the other cases it reads
                                // the effective Subscript and Superscript values rather than Data,
                                // so it also clears flags that the format already had.
                                for (int i = index; i < inlines.Count; i++)
                                {
                                    foreach (var format in GetCharacterFormats(inlines[i]))
                                    {
                                        // Formats with neither flag are left untouched. This
                                        // avoids writing explicit false values into formats that
                                        // only inherit.
                                        if (format.Subscript || format.Superscript)
                                        {
                                            format.Subscript = false;
                                            format.Superscript = false;
                                        }
                                    }
                                }
                            }
                        }

                        break;

                    case "text-decoration-line":
                        // Line-through becomes a double strikethrough when text-decoration-style
                        // is "double", and a single strikethrough otherwise. Either one is set
                        // only where the format has no explicit value.
                        if (item.Value == "line-through")
                        {
                            if (style["text-decoration-style"] == "double")
                            {
                                for (int i = index; i < inlines.Count; i++)
                                {
                                    foreach (var format in GetCharacterFormats(inlines[i]))
                                    {
                                        if (format.Data.DoubleStrikethrough == null)
                                            format.DoubleStrikethrough = true;
                                    }
                                }
                            }
                            else
                            {
                                for (int i = index; i < inlines.Count; i++)
                                {
                                    foreach (var format in GetCharacterFormats(inlines[i]))
                                    {
                                        if (format.Data.Strikethrough == null)
                                            format.Strikethrough = true;
                                    }
                                }
                            }
                        }
                        else
                        {
                            UnderlineType underlineStyle;
                            // An underline is applied only when both the decoration style and the
                            // decoration color parse. For example, "wavy" with a valid color gives
                            // a Wave underline in that color. If either one fails, no underline is
                            // set at all, not even a default one.
                            if (item.Value == "underline" &&
                                TryGetUnderlineType(style["text-decoration-style"], out underlineStyle) &&
                                TryGetColor(style["text-decoration-color"], style, out color))
                            {
                                for (int i = index; i < inlines.Count; i++)
                                {
                                    foreach (var format in GetCharacterFormats(inlines[i]))
                                    {
                                        if (format.Data.UnderlineStyle == null)
                                        {
                                            format.UnderlineStyle = underlineStyle;
                                            format.UnderlineColor = color;
                                        }
                                    }
                                }
                            }
                            else if(item.Value == "none")
                            {
                                // "none" removes underline, strikethrough and double strikethrough
                                // from every format from index on that currently shows any of
                                // them. Values that were already present on a format are removed
                                // as well.
                                for (int i = index; i < inlines.Count; i++)
                                {
                                    foreach (var format in GetCharacterFormats(inlines[i]))
                                    {
                                        if (format.UnderlineStyle != UnderlineType.None ||
                                            format.Strikethrough ||
                                            format.DoubleStrikethrough)
                                        {
                                            format.UnderlineStyle = UnderlineType.None;
                                            format.Strikethrough = false;
                                            format.DoubleStrikethrough = false;
                                        }
                                    }
                                }
                            }
                        }

                        break;
                }
            }

            // For a font element, its size, face and color attributes are applied after the CSS.
            // Passing false for includeInheritable limits UpdateFontFormat to the tag's attribute
            // branches. Each attribute is taken only when the format has no explicit value in
            // Data, so <font size="5"> gives 18 points to formats without their own size.
            if (style.Element.TagName == "font")
            {
                for (int i = index; i < inlines.Count; i++)
                {
                    foreach (var format in GetCharacterFormats(inlines[i]))
                        UpdateFontFormat(format, style, false, true);
                }
            }
        }

        /// <summary>
        /// Applies the visibility and display properties of the specified style to the specified <paramref name="blocks"/> collection.
        /// </summary>
        /// <param name="blocks">The <see cref="IList{T}"/> that contains the paragraphs and tables whose visibility and display formatting should be updated. Cannot be null.</param>
        /// <param name="index">The zero based index of the first paragraph or table whose visibility and display formatting should be updated.</param>
        /// <param name="style">The <see cref="HtmlElementStyle"/> that defines the visibility and display of the inlines at the specified <paramref name="index"/> and after. Cannot be null.</param>
        public static void ApplyBlockStyle(IList<Block> blocks, int index, HtmlElementStyle style, bool applyPadding = false, bool isList = false, bool isListInsideList = false)
        {
            // The same guard as for inlines: there are no blocks at or after index, so the style
            // has nothing to format.
            if (style == null || blocks == null || blocks.Count <= index)
                return;

            // Shared out target for every TryGetSize call in the switch. Each case overwrites it
            // before reading it, so no value carries over from one property to the next.
            double margin = 0;
            int last = blocks.Count - 1;
            // The top margin and break-before act on the first block from index, and the bottom
            // margin and break-after act on the very last block. When either one is a table, the
            // matching cases do nothing because the cast gives null.
            var firstParagraph = blocks[index] as Paragraph;
            var lastParagraph = blocks[last] as Paragraph;

            foreach (var item in style)
            {
                var key = item.Key;
                switch (key)
                {
                    case "display":
                        // display:none hides each paragraph's mark and its inlines, and
                        // HideInlines also removes pictures and shapes. For tables, every row is
                        // hidden instead.
                        if (item.Value == "none")
                        {
                            for (int i = index; i < blocks.Count; i++)
                            {
                                switch (blocks[i].ElementType)
                                {
                                    case ElementType.Paragraph:
                                        Paragraph paragraph = (Paragraph) blocks[i];
                                        paragraph.CharacterFormatForParagraphMark.Hidden = true;
                                        HideInlines(paragraph.Inlines);
                                        break;

                                    case ElementType.Table:
                                        var table = (Table) blocks[i];
                                        foreach (var row in table.Rows)
                                            row.RowFormat.Hidden = true;

                                        break;
                                }
                            }
                        }

                        break;

                    case "background-color":
                        Color color;
                        // The background fills only paragraphs and tables that have no background
                        // yet (IsEmpty). A color set by an element already handled is kept.
                        if (TryGetColor(item.Value, style, out color))
                        {
                            for (int i = index; i < blocks.Count; i++)
                            {
                                switch (blocks[i].ElementType)
                                {
                                    case ElementType.Paragraph:
                                        Paragraph paragraph = (Paragraph) blocks[i];
                                        var format = paragraph.ParagraphFormat;
                                        var backgroundColor = format.BackgroundColor;
                                        if (backgroundColor.IsEmpty)
                                            format.BackgroundColor = color;
                                        break;

                                    case ElementType.Table:
                                        var table = (Table) blocks[i];
                                        var tableFormat = table.TableFormat;
                                        backgroundColor = tableFormat.BackgroundColor;
                                        if (backgroundColor.IsEmpty)
                                            tableFormat.BackgroundColor = color;
                                        break;
                                }
                            }
                        }

                        break;

                    case "margin-top":
                        if (firstParagraph == null)
                            continue;
                        // "auto" turns on automatic spacing instead of a fixed amount. Negative
                        // and zero margins are ignored because of the margin > 0 test.
                        if (item.Value == "auto")
                            firstParagraph.ParagraphFormat.SpaceBeforeAuto = true;
                        else if (TryGetSize(item.Value, style, out margin) && margin > 0 && ApplyParagraphMargin(firstParagraph, style, item.Key))
                        {
                            // Margins combine differently for lists. An outer list keeps the
                            // larger of the existing and new spacing: existing 6 and margin 12
                            // gives 12. A nested list takes the margin only if it was declared and
                            // uses 0 for a default margin. Any other block adds it: 6 + 12 = 18.
                            if (isList)
                            {
                                if (isListInsideList)
                                {
                                    firstParagraph.ParagraphFormat.SpaceBefore = style.IsDefault("margin-top") ? 0 : margin;
                                }
                                else
                                {
                                    firstParagraph.ParagraphFormat.SpaceBefore = Math.Max(firstParagraph.ParagraphFormat.SpaceBefore, margin);
                                }
                            }
                            else
                            {
                                firstParagraph.ParagraphFormat.SpaceBefore += margin;
                            }
                        }

                        break;
                    case "margin-bottom":
                        if (lastParagraph == null)
                            continue;
                        if (item.Value == "auto")
                            lastParagraph.ParagraphFormat.SpaceAfterAuto = true;
                        else if (TryGetSize(item.Value, style, out margin) && margin > 0 && ApplyParagraphMargin(lastParagraph, style, item.Key))
                        {
                            // Mirrors the margin-top rules for the bottom of the last paragraph.
                            // For an outer list, SpaceAfter 10 with margin-bottom 4 stays at 10,
                            // while a non-list paragraph would end with 14.
                            if (isList)
                            {
                                if (isListInsideList)
                                {
                                    lastParagraph.ParagraphFormat.SpaceAfter = style.IsDefault("margin-bottom") ? 0 : margin;
                                }
                                else
                                {
                                    lastParagraph.ParagraphFormat.SpaceAfter = Math.Max(lastParagraph.ParagraphFormat.SpaceAfter, margin);
                                }
                            } else
                            {
                                lastParagraph.ParagraphFormat.SpaceAfter += margin;
                            }
                        }

                        break;

                    case "margin-right":
                        // Right margins add to the right indentation of every paragraph from index
                        // on. Tables get nothing from margin-right here.
                        if (!TryGetSize(item.Value, style, out margin))
                            continue;
                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Paragraph)
                                ((Paragraph) blocks[i]).ParagraphFormat.RightIndentation += margin;
                        }

                        break;

                    case "margin-left":
                        // Left margins add to paragraph left indentation through the internal
                        // setter and to table indent from the left. The value is added, so nested
                        // blocks accumulate the margins of their ancestors.
                        if (!TryGetSize(item.Value, style, out margin))
                            continue;
                        for (int i = index; i < blocks.Count; i++)
                        {
                            switch (blocks[i].ElementType)
                            {
                                case ElementType.Paragraph:
                                    ((Paragraph) blocks[i]).ParagraphFormat.LeftIndentationInternal += margin;
                                    break;

                                case ElementType.Table:
                                    ((Table) blocks[i]).TableFormat.IndentFromLeft += margin;
                                    break;
                            }
                        }

                        break;

                    case "mso-outline-level":
                        int outlineLevel;
                        // Outline levels outside 1 to 9 and non-numeric values are ignored. For
                        // example, "3" is cast straight to the OutlineLevel enum value 3, while
                        // "10" is skipped.
                        if (!StyleUtility.TryParseNumber(item.Value, out outlineLevel) || outlineLevel < 1 || outlineLevel > 9)
                            continue;
                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Paragraph)
                                ((Paragraph) blocks[i]).ParagraphFormat.OutlineLevel = (OutlineLevel) outlineLevel;
                        }

                        break;

                    case "padding-left":
                        // padding-left indents tables only, and only when the caller asks for it.
                        // Paragraph padding is handled separately by ApplyBordersAndPadding below.
                        if (!applyPadding || !TryGetSize(item.Value, style, out margin))
                            continue;
                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Table)
                                ((Table) blocks[i]).TableFormat.IndentFromLeft += margin;
                        }

                        break;

                    case "page-break-before":
                    case "break-before":
                        // Only "always" and "page" request a page break, and only before the first
                        // paragraph. Values such as "auto" or "avoid" have no effect here.
                        if (firstParagraph != null && (item.Value == "always" || item.Value == "page"))
                            firstParagraph.ParagraphFormat.PageBreakBefore = true;
                        break;

                    case "page-break-after":
                    case "break-after":
                        // Only the avoid values are honored for break-after. They keep the last
                        // paragraph with the following one. Forced breaks after a block are not
                        // produced.
                        if (lastParagraph != null && (item.Value == "avoid" || item.Value == "avoid-page"))
                            lastParagraph.ParagraphFormat.KeepWithNext = true;
                        break;

                    case "page-break-inside":
                    case "break-inside":
                        // An avoid-break-inside value keeps the lines of every paragraph from
                        // index on together. The rows of any tables in the range are not changed.
                        if (item.Value == "avoid" || item.Value == "avoid-page")
                        {
                            for (int i = index; i < blocks.Count; i++)
                            {
                                if (blocks[i].ElementType == ElementType.Paragraph)
                                    ((Paragraph) blocks[i]).ParagraphFormat.KeepLinesTogether = true;
                            }
                        }

                        break;

                    case "mso-pagination":
                        // The Office-specific mso-pagination value "lines-together" has the same
                        // effect as break-inside:avoid on every paragraph from index on.
                        if (item.Value == "lines-together")
                        {
                            for (int i = index; i < blocks.Count; i++)
                            {
                                if (blocks[i].ElementType == ElementType.Paragraph)
                                    ((Paragraph)blocks[i]).ParagraphFormat.KeepLinesTogether = true;
                            }
                        }

                        break;
                }
            }

            // Borders and padding go to the blocks from index on after the other properties. Skip
            // is lazy, so ApplyBordersAndPadding sees the list as it is when it enumerates.
            ApplyBordersAndPadding(blocks.Skip(index), style);
        }

        /// <summary>
        /// Hides the specified inlines; pictures and shapes are removed.
        /// </summary>
        /// <param name="inlines">The inlines to hide.</param>
        public static void HideInlines(IList<Inline> inlines)
        {
            // An index loop is used instead of foreach because pictures and shapes are removed
            // from the list while it is walked.
            for (int i = 0; i < inlines.Count; i++)
            {
                var inline = inlines[i];
                switch (inline.ElementType)
                {
                    // Bookmark markers have no character format and are left in place, so
                    // bookmarks survive the hiding.
                    case ElementType.BookmarkStart:
                    case ElementType.BookmarkEnd:
                        break;

                    case ElementType.Run:
                        ((Run) inline).CharacterFormat.Hidden = true;
                        break;

                    case ElementType.SpecialCharacter:
                        ((SpecialCharacter) inline).CharacterFormat.Hidden = true;
                        break;

                    case ElementType.Field:
                        ((Field) inline).CharacterFormat.Hidden = true;
                        break;

                    // A hyperlink is hidden by recursing into its display inlines. The same
                    // removal rules apply inside it.
                    case ElementType.Hyperlink:
                        HideInlines(((Hyperlink) inline).DisplayInlines);
                        break;

                    case ElementType.Shape:
                    case ElementType.Picture:
                        // After a removal the next inline moves down into slot i, so i is stepped
                        // back to revisit that slot. For example, when a picture at 2 is removed,
                        // the inline from 3 is checked at 2 next.
                        inlines.RemoveAt(i);
                        i--;
                        break;

                    default:
                        // Any other inline type throws NotSupportedException, so callers must pass
                        // only the types listed above.
                        throw new NotSupportedException("Unsupported inline type.");
                }
            }
        }

        /// <summary>
        /// Applies the padding properties of the specified style to the specified <paramref name="blocks"/> collection.
        /// </summary>
        /// <param name="blocks">The <see cref="IList{T}"/> that contains the paragraphs and tables whose padding formatting should be updated. Cannot be null.</param>
        /// <param name="style">The <see cref="HtmlElementStyle"/> that defines the padding of the inlines in the specified <paramref name="blocks"/>. Cannot be null.</param>
        /// <param name="applyTopAndBottomToAll">A boolean that indicates whether the top and bottom padding is added to every paragraph instead of only to the first and last paragraph.</param>
        public static void ApplyBordersAndPadding(IEnumerable<Block> blocks, HtmlElementStyle style, bool applyTopAndBottomToAll = false)
        {
            // Each side starts as no border with zero width and padding. A side with no
            // declarations ends with nothing to apply.
            BorderStyle borderBottomStyle = BorderStyle.None;
            BorderStyle borderTopStyle = BorderStyle.None;
            BorderStyle borderLeftStyle = BorderStyle.None;
            BorderStyle borderRightStyle = BorderStyle.None;
            Color borderBottomColor = Color.Empty;
            Color borderTopColor = Color.Empty;
            Color borderLeftColor = Color.Empty;
            Color borderRightColor = Color.Empty;
            double borderBottomSize = 0;
            double borderTopSize = 0;
            double borderLeftSize = 0;
            double borderRightSize = 0;
            double paddingBottom = 0;
            double paddingTop = 0;
            double paddingLeft = 0;
            double paddingRight = 0;

            // The Try calls ignore their results. Their out values are still written on failure:
            // Color.Empty, or 0 for widths and paddings. An unparseable declaration therefore
            // resets that side's value instead of keeping an earlier one.
            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "border-top-color":
                        TryGetColor(item.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(item.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(item.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(item.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        // An unrecognized border style becomes None instead of null. For
                        // paragraphs, an unknown style behaves like no border.
                        borderTopStyle = GetBorderStyle(item.Value) ?? BorderStyle.None;
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(item.Value) ?? BorderStyle.None;
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(item.Value) ?? BorderStyle.None;
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(item.Value) ?? BorderStyle.None;
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(item.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(item.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(item.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(item.Value, style, out borderLeftSize);
                        break;
                    case "padding-top":
                        TryGetSize(item.Value, style, out paddingTop);
                        break;
                    case "padding-bottom":
                        TryGetSize(item.Value, style, out paddingBottom);
                        break;
                    case "padding-right":
                        TryGetSize(item.Value, style, out paddingRight);
                        break;
                    case "padding-left":
                        TryGetSize(item.Value, style, out paddingLeft);
                        break;
                }
            }

            // Only paragraphs receive borders and padding here. Tables and other blocks are
            // skipped.
            foreach (var block in blocks)
            {
                var paragraph = block as Paragraph;
                if (paragraph != null)
                {
                    // If a new top border is written, the padding becomes the border's spacing and
                    // nothing is added to SpaceBefore. Otherwise the padding is added as spacing,
                    // and only to the first block unless applyTopAndBottomToAll is set.
                    if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Top, borderTopStyle, borderTopColor, borderTopSize, paddingTop))
                    {
                        // blocks.First() enumerates the sequence again and compares by reference.
                        // If the first block is a table, no paragraph receives top padding.
                        if(applyTopAndBottomToAll || paragraph == blocks.First())
                            paragraph.ParagraphFormat.SpaceBefore += (int) paddingTop;
                    }
                        
                    if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Bottom, borderBottomStyle, borderBottomColor, borderBottomSize, paddingBottom))
                    {
                        // Bottom padding goes only to the last block unless the flag is set. It is
                        // likewise truncated: 4.9 adds 4.
                        if (applyTopAndBottomToAll || paragraph == blocks.Last())
                            paragraph.ParagraphFormat.SpaceAfter += (int)paddingBottom;
                    }

                    // Left and right padding go into the indentation of every paragraph when no
                    // new border takes them as spacing. The values are truncated to whole points.
                    if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Left, borderLeftStyle, borderLeftColor, borderLeftSize, paddingLeft))
                        paragraph.ParagraphFormat.LeftIndentation += (int)paddingLeft;
                    if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Right, borderRightStyle, borderRightColor, borderRightSize, paddingRight))
                        paragraph.ParagraphFormat.RightIndentation += (int) paddingRight;
                }
            }
        }

        /// <summary>
        /// Writes a side border only when the style declares a visible one (not None, width &gt; 0)
        /// and the paragraph has no visible border on that side yet. The spacing is truncated to
        /// whole points. It returns true only when it wrote, which tells the caller that the
        /// padding was used. For example, an existing 1pt top border returns false, so the padding
        /// goes to SpaceBefore.
        /// </summary>
        private static bool TrySetUndefinedBorder(MultipleBorders borders, SingleBorderType type, BorderStyle style, Color color, double width, double space)
        {
            var border = borders.GetBorder(type);
            if (style != BorderStyle.None && width > 0)
            {
                if (border == null || border.Value.Style == BorderStyle.None || border.Value.Width == 0)
                {
                    borders.SetBorder(type, new SingleBorder(style, color, width, (int) space));
                    return true;
                }
            }
                
            return false;
        }

        /// <summary>
        /// Converts the specified value to a <see cref="HorizontalAlignment"/> using the specified styles.
        /// </summary>
        /// <param name="value">The string that contains the value to convert.</param>
        /// <param name="style">The style that contains the formatting.</param>
        /// <param name="result">When this method returns a boolean that indicates whether the conversion has succeeded, contains the equivalent <see cref="HorizontalAlignment"/> if the conversion succeeded or <see cref="HorizontalAlignment.Left"/> if the conversion failed.</param>
        /// <returns><c>true</c> if the <paramref name="value"/> was successfully converted to a <see cref="HorizontalAlignment"/>; otherwise <c>false</c>.</returns>
        private static bool TryGetHorizontalAlignment(string value, HtmlElementStyle style, out HorizontalAlignment result)
        {
            // Maps CSS and legacy alignment words. "middle" is accepted as center. "start" and
            // "end" depend on direction: in a right-to-left style, start gives Right and end gives
            // Left. Unknown words give Left and false.
            switch (value)
            {
                case "left":
                    result = HorizontalAlignment.Left;
                    return true;
                case "right":
                    result = HorizontalAlignment.Right;
                    return true;
                case "center":
                case "middle":
                    result = HorizontalAlignment.Center;
                    return true;
                case "justify":
                    result = HorizontalAlignment.Justify;
                    return true;
                case "start":
                    // IsRightToLeft first copies any dir attribute into the direction property, so
                    // checking start or end also changes the style and the element's inline style.
                    result = IsRightToLeft(style) ? HorizontalAlignment.Right : HorizontalAlignment.Left;
                    return true;
                case "end":
                    result = IsRightToLeft(style) ? HorizontalAlignment.Left : HorizontalAlignment.Right;
                    return true;

                default:
                    result = HorizontalAlignment.Left;
                    return false;
            }
        }

        /// <summary>
        /// Gets a <see cref="Func{T, TResult}"/> which can be used to calculate the font size of an <see cref="HtmlElementStyle"/> at a later time, based on the specified value.
        /// </summary>
        /// <param name="value">The string that contains the string to convert.</param>
        /// <returns>If the conversion succeeds, this method returns a <see cref="Func{T, TResult}"/> which calculates the font size. This method only returns null if the conversion failed.</returns>
        private static Func<HtmlElementStyle, double?> GetFontSizeFactory(string value)
        {
            double parseResult;
            string unit;

            // Absolute keyword sizes map to fixed points. Both xx-small and x-small give 8, and
            // the results do not depend on the style.
            switch (value)
            {
                case "xx-small":
                case "x-small":
                    return _ => 8;

                case "small":
                    return _ => 10;

                case "medium":
                    return _ => 12;

                case "large":
                    return _ => 14;

                case "x-large":
                    return _ => 18;

                case "xx-large":
                    return _ => 24;

                default:
                    if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
                    {
                        // A zero size shortcuts to 0 whatever the unit, so "0em" never needs a
                        // parent lookup.
                        if (parseResult == 0)
                            return _ => 0;

                        LengthUnit lengthUnit;
                        // Absolute units are converted to points once, when the delegate is built,
                        // and the captured result is returned for every style.
                        if (TryGetLengthUnit(unit, out lengthUnit))
                        {
                            parseResult = LengthUnitConverter.Convert(parseResult, lengthUnit, LengthUnit.Point);
                            return _ => parseResult;
                        }
                        else
                        {
                            
                            // For em, GetFontStyle finds the nearest style that declares
                            // font-size, usually the element itself, and the size is taken from
                            // that style's parent. A parent at 10 points with "1.5em" gives 15.
                            if (unit == "em")
                                return style =>
                                {
                                    double result;
                                    if (!TryGetParentFontSize(GetFontStyle(style), out result))
                                        return null;

                                    return result * parseResult;
                                };

                            // rem is relative to the html element's font size, whichever element
                            // asks.
                            if (unit == "rem")
                                return style => GetHtmlFontSize(style) * parseResult;

                            // A percentage scales the inherited size: "150%" under a 10-point
                            // parent gives 15. When no parent size can be found, the delegate
                            // returns null.
                            if (unit == "%")
                                return style =>
                                {
                                    double result;
                                    if (!TryGetParentFontSize(GetFontStyle(style), out result))
                                        return null;

                                    return result * (parseResult / 100);
                                };
                        }
                    }

                    // Unparseable text and unknown units give a delegate that returns null, so
                    // TryGetFontSize reports failure.
                    return _ => null;
            }
        }

        /// <summary>
        /// Walks up from the style's parent until a style declares font-size. When no style up to
        /// the root declares one, it gives 12 and true. Relative sizes recurse: with nothing
        /// declared above, 2em inside 2em gives 12 × 2 × 2 = 48.
        /// </summary>
        private static bool TryGetParentFontSize(HtmlElementStyle style, out double result)
        {
            var parent = style?.ParentStyle;
            if (parent == null)
            {
                result = 12;
                return true;
            }

            if (parent.Contains("font-size"))
                return TryGetFontSize(parent, out result);

            return TryGetParentFontSize(parent, out result);
        }

        /// <summary>
        /// Climbs the element tree, casting each parent to HtmlElement, until the html element. Its
        /// resolved font size is returned, or 12 when that size cannot be resolved.
        /// </summary>
        private static double GetHtmlFontSize(HtmlElementStyle style)
        {
            var element = style.Element;
            while (element != null && element.TagName != "html")
                element = element.Parent as HtmlElement;

            double result;
            if (!TryGetFontSize(element?.GetStyle(), out result))
                return 12;

            return result;
        }

        /// <summary>
        /// Only the six absolute units are recognized here. em, rem, % and anything else return
        /// false with Point as the placeholder, and callers handle those units themselves.
        /// </summary>
        private static bool TryGetLengthUnit(string value, out LengthUnit result)
        {
            switch (value)
            {
                case "pt":
                    result = LengthUnit.Point;
                    return true;
                case "px":
                    result = LengthUnit.Pixel;
                    return true;
                case "in":
                    result = LengthUnit.Inch;
                    return true;
                case "cm":
                    result = LengthUnit.Centimeter;
                    return true;
                case "mm":
                    result = LengthUnit.Millimeter;
                    return true;
                case "pc":
                    result = LengthUnit.Pica;
                    return true;

                default:
                    result = LengthUnit.Point;
                    return false;
            }
        }

        /// <summary>
        /// Returns the nearest style, self included, that declares font-size, or null if none does.
        /// The em and % resolvers start their parent walk from it.
        /// </summary>
        private static HtmlElementStyle GetFontStyle(HtmlElementStyle style)
        {
            if (style == null || style.Contains("font-size"))
                return style;

            return GetFontStyle(style.ParentStyle);
        }

        /// <summary>
        /// Tries to get the font size in points of the specified style.
        /// </summary>
        /// <param name="style">The style of the element of which the font size is being converted.</param>
        /// <param name="result">When this method returns, contains the font size in points if the conversion succeeded,
        /// or 0 if the conversion failed. This parameter is passed uninitialized.</param>
        /// <returns><c>true</c> if the font size was successfully converted; otherwise <c>false</c>.</returns>
        internal static bool TryGetFontSize(HtmlElementStyle style, out double result)
        {
            // The cache key is the raw font-size text. The cached delegate is then evaluated
            // against this style, so the same text can give different points for different
            // elements.
            var value = style["font-size"];
            double? cacheResult = cachedFontSizes.GetOrAdd(value, GetFontSizeFactory)(style);

            if (cacheResult.HasValue)
            {
                result = cacheResult.Value;
                return true;
            }

            // Failure reports 0, which callers must not treat as a real size.
            result = 0;
            return false;
        }

        /// <summary>
        /// Converts a legacy size attribute on a font element. Levels 1, 2, 4, 5, 6 and 7 map to 8,
        /// 10, 14, 18, 24 and 35 points, and any other number maps to 12, so "5" gives 18. Text
        /// that does not parse as a number returns false.
        /// </summary>
        private static bool TryGetFontTagSize(string value, out double result)
        {
            if (!StyleUtility.TryParseNumber(value, out result))
                return false;

            switch (Math.Abs(result))
            {
                case 1:
                    result = 8;
                    break;

                case 2:
                    result = 10;
                    break;

                case 4:
                    result = 14;
                    break;

                case 5:
                    result = 18;
                    break;

                case 6:
                    result = 24;
                    break;

                case 7:
                    result = 35;
                    break;

                default:
                    result = 12;
                    break;
            }

            // A leading '+' adds the mapped value to 12, and a leading '-' subtracts it from 12.
            switch (value.TrimStart()[0])
            {
                case '+':
                    result = 12 + result;
                    break;
                case '-':
                    result = 12 - result;
                    break;
            }

            return true;
        }

        /// <summary>
        /// Tries to a size in points using the specified value.
        /// </summary>
        /// <param name="value">A string that contains a number followed by a size unit specifier.</param>
        /// <param name="style">The style of the element of which the size is being converted.</param>
        /// <param name="result">When this method returns, contains the size in points if the conversion succeeded,
        /// or 0 if the conversion failed. This parameter is passed uninitialized.</param>
        /// <param name="allowUnitless">True to allow a value without a unit to be converted to a size. The value is considered to
        /// be in pixels in that case. The default is false.</param>
        /// <param name="parentSize">The specified size of the parent.</param>
        /// <returns><c>true</c> if the specified value was successfully converted to a size; otherwise <c>false</c>.</returns>
        internal static bool TryGetSize(string value, HtmlElementStyle style, out double result, bool allowUnitless = false, double parentSize = Double.NaN)
        {
            // The factory lambda ignores its key and parses the outer value. The delegate that
            // comes back is invoked at once with style, so relative units resolve against this
            // element.
            double? cacheResult = sizes.GetOrAdd(Tuple.Create(value, allowUnitless),
                (Tuple<string, bool> key, out Func<HtmlElementStyle, double?> sizeFactory) =>
                    TryGetSizeNoCache(value, out sizeFactory, allowUnitless, parentSize))(style);

            // A null from the delegate means the value could not be turned into points. The result
            // is then 0 and the method returns false.
            if (cacheResult.HasValue)
            {
                result = cacheResult.Value;
                return true;
            }

            result = 0;
            return false;
        }

        /// <summary>
        /// Tries to a size in points using the specified value.
        /// </summary>
        /// <param name="value">A string that contains a number followed by a size unit specifier.</param>
        /// <param name="sizeFactory">When this method returns, contains the size conveter. This parameter is passed uninitialized.</param>
        /// <param name="allowUnitless">True to allow a value without a unit to be converted to a size. The value is considered to
        /// be in pixels in that case. The default is false.</param>
        /// <param name="parentSize">The specified size of the parent.</param>
        /// <returns><c>true</c> if the specified value was successfully converted to a size; otherwise <c>false</c>.</returns>
        internal static bool TryGetSizeNoCache(string value, out Func<HtmlElementStyle, double?> sizeFactory, bool allowUnitless = false, double parentSize = Double.NaN)
        {
            // Builds the size delegate for a raw value. A percentage with a known parent size
            // becomes a fixed fraction of it: 50% of 400 gives 200. Other units go to
            // GetSizeFactory. Unitless numbers are read as pixels only when allowed. Anything else
            // gives a delegate that returns null.
            double parseResult;
            string unit;
            
            if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
            {
                if (unit == "%" && !Double.IsNaN(parentSize))
                {
                    sizeFactory = _ => parentSize * (parseResult / 100);
                    return false;
                }
                else
                {
                    sizeFactory = GetSizeFactory(parseResult, unit);
                    return true;
                }
            }
            else if (allowUnitless && StyleUtility.TryParseNumber(value, out parseResult))
            {
                sizeFactory = GetSizeFactory(parseResult, "px");
                return true;
            }
            
            sizeFactory = _ => null;
            return true;
        }

        /// <summary>
        /// Zero shortcuts to 0. em uses the element's own resolved font size, unlike font-size em,
        /// which uses the parent: at 10 points, "2em" gives 20. Percentages reach the final branch
        /// and give null.
        /// </summary>
        private static Func<HtmlElementStyle, double?> GetSizeFactory(double number, string unit)
        {
            if (number == 0)
                return _ => 0;

            if (unit == "em")
                return style =>
                {
                    double result;
                    if (!TryGetFontSize(style, out result))
                        return null;

                    return result * number;
                };

            if (unit == "rem")
                return style => GetHtmlFontSize(style) * number;

            LengthUnit lengthUnit;
            if (TryGetLengthUnit(unit, out lengthUnit))
            {
                // Absolute units are converted once, when the delegate is built, and the captured
                // number is returned for every style.
                number = LengthUnitConverter.Convert(number, lengthUnit, LengthUnit.Point);
                return _ => number;
            }

            return _ => null;
        }

        /// <summary>
        /// Gets the value for border-width based on the specified string.
        /// </summary>
        /// <param name="value">The string that contains the border width.</param>
        /// <param name="style">The style of the element of which the border width is being converted.</param>
        /// <param name="result">When this method returns, contains the border width in points.</param>
        /// <returns><c>true</c> if the specified value was successfully converted to a border width; otherwise <c>false</c>.</returns>
        internal static bool TryGetBorderWidth(string value, HtmlElementStyle style, out double result)
        {
            // Border widths are cached per raw string like sizes. A null result reports 0 and
            // false.
            double? cacheResult = borderWidths.GetOrAdd(value, _ => GetBorderWidthFactory(value))(style);
            result = cacheResult ?? 0;

            return cacheResult != null;
        }

        private static Func<HtmlElementStyle, double?> GetBorderWidthFactory(string value)
        {
            // Keyword widths are fixed points: thin 0.5, medium 1, thick 2. Numeric widths accept
            // absolute units, em and rem. Percentages and other units give null.
            switch (value)
            {
                case "thin": return _ => 0.5;
                case "medium": return _ => 1;
                case "thick": return _ => 2;

                default:
                    double parseResult;
                    string unit;

                    if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
                    {
                        if (parseResult == 0)
                            return _ => 0;

                        LengthUnit lengthUnit;
                        if (TryGetLengthUnit(unit, out lengthUnit))
                        {
                            parseResult = LengthUnitConverter.Convert(parseResult, lengthUnit, LengthUnit.Point);
                            return _ => parseResult;
                        }

                        if (unit == "em")
                            return style =>
                            {
                                double result;
                                if (!TryGetFontSize(style, out result))
                                    return null;

                                return result * parseResult;
                            };

                        if (unit == "rem")
                            return style => GetHtmlFontSize(style) * parseResult;
                    }

                    return _ => null;
            }
        }

        private static BorderStyle? GetBorderStyle(string value)
        {
            // Groove, ridge, inset and outset have no direct counterpart and all become a single
            // line. Unknown values give null, so callers can tell an unusable value from an
            // explicit "none". UpdateSingleBorder leaves a side untouched when its style is null.
            switch (value)
            {
                case "solid":
                case "groove":
                case "ridge":
                case "inset":
                case "outset":
                    return BorderStyle.Single;

                case "dashed":
                    return BorderStyle.Dashed;

                case "double":
                    return BorderStyle.Double;

                case "dotted":
                    return BorderStyle.Dotted;

                case "none":
                    return BorderStyle.None;

                default:
                    return null;
            }
        }

        /// <summary>
        /// Tries to convert the specified value to an <see cref="Color"/>.
        /// </summary>
        /// <param name="value">The string that contains the color to convert.</param>
        /// <param name="style">The style of the element of which the value is being converted.</param>
        /// <param name="color">When this method returns, contains the <see cref="Color"/> equivalent of the <paramref name="value"/>; or <see cref="Color.Empty"/> if the conversion failed.</param>
        /// <returns><c>true</c> if the <paramref name="value"/> was converted to successfully a <see cref="Color"/>; otherwise <c>false</c>.</returns>
        internal static bool TryGetColor(string value, HtmlElementStyle style, out Color color)
        {
            // Only the string is used as the cache key. A color string means the same thing for
            // every element, so unlike sizes no delegate is needed.
            Color? cacheResult = colors.GetOrAdd(value, GetColor);
            color = cacheResult ?? Color.Empty;

            return cacheResult != null;
        }

        private static Color? GetColor(string value)
        {
            int index = 0;
            string name;
            // The value must first pass StyleUtility.TryReadColor, and hsl colors are then
            // excluded, so any value starting with "hsl" gives null.
            if (StyleUtility.TryReadColor(value, ref index, out name) &&
                !value.StartsWith("hsl", StringComparison.OrdinalIgnoreCase))
            {
                if (value[0] == '#')
                {
                    // Three-digit hex is expanded by doubling each digit: "#abc" becomes "aabbcc".
                    // It is then parsed as hexadecimal with the invariant culture.
                    value = value.Substring(1);
                    if (value.Length == 3)
                        value = new string(new[] { value[0], value[0], value[1], value[1], value[2], value[2] });

                    int result;
                    if (int.TryParse(value, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out result))
                        return new Color(result);
                }
                else if (value.StartsWith("rgb(", StringComparison.OrdinalIgnoreCase) &&
                    value.EndsWith(")", StringComparison.Ordinal))
                {
                    // The text between "rgb(" and ")" must split into exactly three
                    // comma-separated bytes. "rgb(10, 20, 30)" works because surrounding spaces
                    // are allowed, but "300" or "50%" fails the byte parse and gives null.
                    string[] items = value.Substring(4, value.Length - 5).Split(',');
                    byte r, g, b;
                    if (items.Length == 3 &&
                        TryParseByte(items[0], out r) && TryParseByte(items[1], out g) && TryParseByte(items[2], out b))
                    {
                        return new Color(r, g, b);
                    }
                }
                else if (value.StartsWith("rgba(", StringComparison.OrdinalIgnoreCase) &&
                    value.EndsWith(")", StringComparison.Ordinal))
                {
                    string[] items = value.Substring(5, value.Length - 6).Split(',');
                    byte r, g, b;
                    double opacity;
                    if (items.Length == 4 &&
                        TryParseByte(items[0], out r) && TryParseByte(items[1], out g) && TryParseByte(items[2], out b) &&
                        StyleUtility.TryParseNumber(items[3], out opacity))
                    {
                        // Opacity is clamped to 0 to 1 and rounded to an alpha byte. For example,
                        // 0.5 gives 127.5 + 0.5 = 128.
                        if (opacity < 0)
                            opacity = 0;
                        else if (opacity > 1)
                            opacity = 1;

                        return new Color((byte) (opacity * byte.MaxValue + 0.5), new Color(r, g, b));
                    }
                }
                else
                {
                    // Named colors come from the shared HTML color table. "transparent", checked
                    // on the name read by TryReadColor and ignoring case, becomes black with zero
                    // alpha.
                    int result;
                    if (HtmlUtility.Colors.TryGetValue(value, out result))
                        return new Color(result);

                    if (name.Equals("transparent", StringComparison.OrdinalIgnoreCase))
                        return new Color(0, Color.Black);
                }
            }

            return null;
        }

        private static bool TryParseByte(string value, out byte result)
        {
            // Invariant-culture integer parse. It allows surrounding whitespace and a sign and
            // rejects anything outside 0 to 255.
            return byte.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out result);
        }

        private static bool ApplyParagraphMargin(Paragraph paragraph, HtmlElementStyle style, string propertyName)
        {
            // A margin is skipped only when it is the style's default and the paragraph sits
            // directly in a table cell. Default paragraph margins therefore add no spacing inside
            // cells, while margins that are declared, or that belong to paragraphs outside cells,
            // still apply.
            return !style.IsDefault(propertyName) || paragraph.Parent == null || paragraph.Parent.ElementType != ElementType.TableCell;
        }

        private static bool IsBlockStyle(HtmlElementStyle style)
        {
            // The body element is excluded, so the block-style chain used for the paragraph mark
            // stops below body.
            return style != null && style.Element.TagName != "body" && HtmlUtility.IsBlockElement(style.Element.TagName);
        }

        private static IEnumerable<CharacterFormat> GetCharacterFormats(Inline inline)
        {
            // Yields lazily. A run or special character gives its single format, a hyperlink
            // recurses into its display inlines, and every other inline type gives nothing.
            switch (inline.ElementType)
            {
                case ElementType.Run:
                    yield return ((Run) inline).CharacterFormat;
                    break;

                case ElementType.SpecialCharacter:
                    yield return ((SpecialCharacter) inline).CharacterFormat;
                    break;

                case ElementType.Hyperlink:
                    foreach (var displayInline in ((Hyperlink) inline).DisplayInlines)
                    {
                        foreach (var format in GetCharacterFormats(displayInline))
                            yield return format;
                    }
                    break;
            }
        }

        /// <summary>
        /// Indicates whether a paragraph is empty by inspecting the inner html.
        /// </summary>
        /// <param name="paragraph">The paragraph to inspect.</param>
        /// <returns><c>true</c> if the paragraph is empty; otherwise <c>false</c>.</returns>
        public static bool IsEmptyParagraph(HtmlElement paragraph)
        {
            // The paragraph counts as empty only when its text, trimmed of spaces, is exactly one
            // no-break space. So "<p>&nbsp;</p>" is empty, while "<p></p>" is not, because its
            // text is "".
            if (paragraph.InnerText.Trim(' ') != '\u00A0'.ToString())
                return false;

            var elements = paragraph.Nodes.GetElements().ToList();
            // More than one child element means real content, even if the children hold no text.
            if (elements.Count > 1)
                return false;

            // One child element is allowed if its own text is a single no-break space and it has
            // no child elements, as in "<p><span>&nbsp;</span></p>".
            return elements.Count == 0 || (elements[0].InnerText.Trim(' ') == '\u00A0'.ToString() && elements[0].Nodes.GetElements().Count() == 0);
        }

        /// <summary>
        /// Tries to apply the specified style to the specified paragraph.
        /// </summary>
        /// <param name="paragraph">The paragraph to apply the style to.</param>
        /// <param name="style">The style to apply to the paragraph.</param>
        /// <param name="handledHeadingStyles">An array that keeps track of the previously handled heading styles.</param>
        /// <param name="includeDefaultProperties">True to reset the spacing and to include properties that have their default value. False otherwise.</param>
        public static void UpdateParagraphFormat(Paragraph paragraph, HtmlElementStyle style, BitArray handledHeadingStyles, bool includeDefaultProperties)
        {
            var format = paragraph.ParagraphFormat;
            // Inline-displayed elements must not give the paragraph a background or borders. The
            // background case and the border call below check this flag.
            bool isInlineStyle = style["display"].StartsWith("inline", StringComparison.OrdinalIgnoreCase);
            if(includeDefaultProperties)
            {
                format.SpaceBefore = 0;
                format.SpaceAfter = 0;
            }

            // Snapshots of the spacing after the optional reset. A zero margin clears spacing only
            // when these were positive.
            double spaceBefore = format.SpaceBefore;
            double spaceAfter = format.SpaceAfter;

            double size = 0;
            // The heading style is assigned first, so the direct formatting applied below is set
            // on the paragraph after it.
            CheckForHeadlineStyles(paragraph, style, handledHeadingStyles);

            // Paragraphs built for td and th elements get their borders cleared. The cell's own
            // borders are set on the cell format by UpdateTableCellFormat.
            if (style.Element.TagName == "td" || style.Element.TagName == "th")
            {
                format.Borders.ClearBorders();
            } else if (!isInlineStyle)
            {
                // With a single paragraph, that paragraph is both first and last. Passing true
                // also makes every paragraph eligible for top and bottom padding.
                ApplyBordersAndPadding(new List<Block> { paragraph }, style, true);
            }

            foreach (var item in style)
            {
                // Unless includeDefaultProperties is set, properties that only carry their default
                // value are skipped, so browser defaults do not overwrite spacing.
                if (!includeDefaultProperties && style.IsDefault(item.Key))
                    continue;

                switch (item.Key)
                {
                    case "background-color":
                        Color color;
                        if (isInlineStyle || !TryGetColor(item.Value, style, out color))
                            break;
                        format.BackgroundColor = color;
                        break;

                    case "margin-top":
                        if (item.Value == "auto")
                        {
                            format.SpaceBeforeAuto = true;
                            break;
                        }
                        if (!TryGetSize(item.Value, style, out size) ||
                            !ApplyParagraphMargin(paragraph, style, item.Key))
                        {
                            break;
                        }
                        
                        // A positive margin adds: existing 6 plus 12 gives 18. A zero or negative
                        // margin clears spacing that was positive at the snapshot: 6 with "0"
                        // gives 0.
                        if (size > 0)
                            format.SpaceBefore += size;
                        else if (spaceBefore > 0)
                            format.SpaceBefore = 0;
                        break;
                    case "margin-bottom":
                        if (item.Value == "auto")
                        {
                            format.SpaceAfterAuto = true;
                            break;
                        }
                        if (!TryGetSize(item.Value, style, out size) ||
                            !ApplyParagraphMargin(paragraph, style, item.Key))
                        {
                            break;
                        }
                        if (size > 0)
                            format.SpaceAfter += size;
                        else if (spaceAfter > 0)
                            format.SpaceAfter = 0;
                        break;

                    case "margin-right":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        format.RightIndentation += size;
                        break;
                    case "margin-left":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        format.LeftIndentationInternal += size;
                        break;

                    case "mso-outline-level":
                        int level;
                        // Levels outside 1 to 9 are ignored. The continue has the same effect as a
                        // break here.
                        if (!StyleUtility.TryParseNumber(item.Value, out level) || level < 1 || level > 9)
                            continue;
                        format.OutlineLevel = (OutlineLevel) level;
                        break;

                    case "page-break-before":
                    case "break-before":
                        if (item.Value == "always" || item.Value == "page")
                            format.PageBreakBefore = true;
                        break;

                    case "page-break-after":
                    case "break-after":
                        // Unlike ApplyBlockStyle, "auto" also switches KeepWithNext off again.
                        if (item.Value == "avoid" || item.Value == "avoid-page")
                            format.KeepWithNext = true;
                        else if (item.Value == "auto")
                            format.KeepWithNext = false;
                        break;

                    case "page-break-inside":
                    case "break-inside":
                        if (item.Value == "avoid" || item.Value == "avoid-page")
                            format.KeepLinesTogether = true;
                        break;
                }
            }

            // The legacy align attribute is used when text-align is absent or only default. An
            // unrecognized value leaves the alignment as it was.
            if (style.IsDefined("align", "text-align"))
            {
                HorizontalAlignment alignment;
                if (TryGetHorizontalAlignment(GetAttributeOrProperty("align", "text-align", style), style, out alignment))
                    format.Alignment = alignment;
            }

            if (style.IsDefined("line-height"))
            {
                double result;
                LineSpacingRule rule;
                // Line heights in points become AtLeast spacing. Percentages and plain numbers
                // become Multiple: "150%" and "1.5" both give 1.5.
                if (TryGetLineHeight(style["line-height"], out result, out rule))
                {
                    format.LineSpacing = result;
                    format.LineSpacingRule = rule;
                }
            }

            // The resolved text-indent is stored negated: 18 points gives -18.
            if (style.IsDefined("text-indent") && TryGetSize(style["text-indent"], style, out size))
                format.SpecialIndentationInternal = -size;

            // Matches by substring, so a combined value that contains "lines-together" also keeps
            // lines together.
            if (DocumentCssProperties.GetValue("mso-pagination", style).IndexOf("lines-together", StringComparison.Ordinal) >= 0)
                format.KeepLinesTogether = true;

            // Set ltr/rtl after setting the alignment, because ltr/rtl property can change it
            if (!format.RightToLeft && (IsRightToLeft(style) || (style.Element.TagName == "span" && IsRightToLeft(style.ParentStyle))))
            {
                // When right-to-left is turned on, an alignment already set directly is mirrored,
                // Left to Right and Right to Left. Center and Justify are kept.
                format.RightToLeft = true;
                if (format.Data.Alignment != null)
                {
                    if (format.Alignment == HorizontalAlignment.Left)
                        format.Alignment = HorizontalAlignment.Right;
                    else if (format.Alignment == HorizontalAlignment.Right)
                        format.Alignment = HorizontalAlignment.Left;
                }
            }

            // Inline ancestors such as span are skipped to reach the nearest block element.
            // Without one, the paragraph mark keeps its formatting.
            while (style != null && !IsBlockStyle(style))
                style = style.ParentStyle;

            if (style == null)
                return;

            // the CharacterFormat of the paragraph mark should be updated based on the innermost style
            // because the inline elements shouldn't affect the CharacterFormat of the paragraph mark,
            // but the properties that are set in the innermost style should affect the paragraph mark
            var styles = new List<HtmlElementStyle>();
            // Collects the chain of block styles up to, but not including, body.
            while (IsBlockStyle(style))
            {
                styles.Add(style);
                style = style.ParentStyle;
            }

            // After the reverse, the outermost block is applied first and the innermost last, so
            // inner values override outer ones. Only the innermost block passes true for
            // includeInheritable.
            styles.Reverse();
            for (var i = 0; i < styles.Count; ++i)
                UpdateCharacterFormat(paragraph.CharacterFormatForParagraphMark, styles[i], i == styles.Count - 1, includeDefaultProperties);
        }

        /// <summary>
        /// Tries to apply the specified list style to the specified paragraph.
        /// </summary>
        /// <param name="paragraph">The paragraph to apply the style to.</param>
        /// <param name="style">The style to apply to the paragraph.</param>
        /// <param name="context">The reader context that holds the current list format.</param>
        public static void UpdateListFormat(Paragraph paragraph, HtmlElementStyle style, HtmlReaderContext context)
        {
            // The current indents are read before the list settings overwrite them, because the
            // new values are computed from them.
            double indentation = paragraph.ParagraphFormat.LeftIndentationInternal;
            double hangingIndent = paragraph.ParagraphFormat.SpecialIndentationInternal;

            // The context's list format is cloned so each paragraph has its own instance, with the
            // start number taken from the context.
            paragraph.ListFormat = (ListFormat)context.ListFormat.Clone();
            paragraph.ListFormat.ListLevelFormat.StartAt = context.ListStartAt;
            // With left indentation 36 and hanging indent 0, the special indentation becomes 18
            // and the left indentation 42. list-style-position inside adds 12 more, giving 54.
            paragraph.ParagraphFormat.SpecialIndentationInternal = 18 + hangingIndent;
            paragraph.ParagraphFormat.LeftIndentationInternal = indentation - hangingIndent + 6;
            if (style["list-style-position"] == "inside")
                paragraph.ParagraphFormat.LeftIndentationInternal += 12;

            int index;
            // A paragraph that is detached or first in its collection has no previous sibling, so
            // its spacing is left alone.
            if (paragraph.ParentCollection == null || (index = paragraph.ParentCollection.IndexOf(paragraph)) == 0)
                return;

            var prev = paragraph.ParentCollection[index - 1] as Paragraph;
            // Spacing is collapsed only after a list paragraph that uses the same list style, or
            // that uses a different style at a different level.
            if (prev == null || !prev.ListFormat.IsList ||
                (prev.ListFormat.Style != paragraph.ListFormat.Style && prev.ListFormat.ListLevelNumber == paragraph.ListFormat.ListLevelNumber))
            {
                return;
            }

            // The gap between consecutive items is removed: this item loses its space before. The
            // previous item loses its space after only when its flyweight data has no SpaceAfter
            // of its own, so an explicit value is kept.
            paragraph.ParagraphFormat.SpaceBefore = 0;
            var prevFormat = ((IFlyweightProvider<ParagraphFormatData>)prev).Item;
            if (prevFormat == null || prevFormat.SpaceAfter == null)
            {
                prev.ParagraphFormat.SpaceAfter = 0;
            }
        }

        /// <summary>
        /// Updates the style of the specified table using the specified CSS style.
        /// </summary>
        /// <param name="format">The format to update.</param>
        /// <param name="style">The style to apply.</param>
        public static void UpdateTableFormat(TableFormat format, HtmlElementStyle style)
        {
            // The nullable styles mean "not declared". They let the code tell a table with no
            // border declarations, whose borders are all cleared, from one that declares some.
            BorderStyle? borderBottomStyle = null;
            BorderStyle? borderTopStyle = null;
            BorderStyle? borderLeftStyle = null;
            BorderStyle? borderRightStyle = null;

            Color borderBottomColor = Color.Empty;
            Color borderTopColor = Color.Empty;
            Color borderLeftColor = Color.Empty;
            Color borderRightColor = Color.Empty;

            double borderBottomSize = 0;
            double borderTopSize = 0;
            double borderLeftSize = 0;
            double borderRightSize = 0;

            // A border attribute greater than 0 applies the grid table style and sets gray single
            // borders of that width on all four sides. For example, border="1" gives width 1. The
            // same value also drives the inside borders in UpdateMultipleBorders.
            double borderAttribute = style.Element.GetAttributeOrDefault("border", 0d);
            if(borderAttribute > 0)
            {
                format.SetTableGridStyle();
                borderBottomSize = borderAttribute;
                borderTopSize = borderAttribute;
                borderLeftSize = borderAttribute;
                borderRightSize = borderAttribute;

                borderBottomStyle = BorderStyle.Single;
                borderTopStyle = BorderStyle.Single;
                borderLeftStyle = BorderStyle.Single;
                borderRightStyle = BorderStyle.Single;

                borderBottomColor = Color.Gray;
                borderTopColor = Color.Gray;
                borderLeftColor = Color.Gray;
                borderRightColor = Color.Gray;
            }

            Color backgroundColor;
            // bgcolor applies when background-color is absent or only default. Otherwise a
            // declared background-color is used.
            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style), style, out backgroundColor))
                format.BackgroundColor = backgroundColor;

            TableWidth preferredWidth;
            if (TryGetTableWidth(GetAttributeOrProperty("width", "width", style), style, out preferredWidth))
                format.PreferredWidth = preferredWidth;

            HorizontalAlignment alignment;
            var flowAround = false;
            // Only the align attribute sets flowAround, which makes the table float further down.
            // text-align gives an alignment without floating. Justify is never used as a table
            // alignment.
            if (TryGetHorizontalAlignment(style.Element.GetAttributeOrDefault("align", String.Empty), style, out alignment) &&
                (alignment != HorizontalAlignment.Justify))
            {
                format.Alignment = alignment;
                flowAround = true;
            }
            else if (TryGetHorizontalAlignment(style["text-align"], style, out alignment) &&
                (alignment != HorizontalAlignment.Justify))
            {
                format.Alignment = alignment;
            }

            double result;
            // cellpadding is read as a pixel number and becomes a uniform default padding for all
            // cells.
            if (TryParsePixels(style.Element.GetAttributeOrDefault("cellpadding", null), out result))
                format.DefaultCellPadding = new Padding(result);

            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "border-top-color":
                        TryGetColor(item.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(item.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(item.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(item.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        borderTopStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(item.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(item.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(item.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(item.Value, style, out borderLeftSize);
                        break;
                    case "float":
                        if (TryGetHorizontalAlignment(item.Value, style, out alignment))
                            format.Alignment = alignment;
                        break;
                    case "margin-left":
                        // margin-left:auto centers the table when margin-right is also auto and
                        // right-aligns it otherwise. A length margin, unless the table floats with
                        // a non-center alignment, left-aligns the table and indents it by the
                        // resolved amount.
                        if (!flowAround && item.Value == "auto")
                        {
                            format.Alignment = style["margin-right"] == "auto" ?
                                HorizontalAlignment.Center : HorizontalAlignment.Right;
                        }
                        else if ((flowAround && format.Alignment != HorizontalAlignment.Center) ||
                            !TryGetSize(item.Value, style, out result))
                        {
                            break;
                        }
                        else
                        {
                            format.Alignment = HorizontalAlignment.Left;
                            format.IndentFromLeft = result;
                        }
                        break;
                    case "margin-right":
                        // margin-right:auto left-aligns the table, or centers it when margin-left
                        // is also auto. It is ignored for floating tables.
                        if (flowAround || item.Value != "auto")
                            break;
                        format.Alignment = style["margin-left"] == "auto" ? HorizontalAlignment.Center : HorizontalAlignment.Left;
                        break;
                    case "table-layout":
                        if (item.Value == "fixed")
                            format.AutomaticallyResizeToFitContents = false;
                        break;
                }
            }

            // Cell spacing applies only when borders are not collapsed. The first value of
            // border-spacing, or the cellspacing attribute, is used.
            if (style["border-collapse"] != "collapse" && TryGetBorderSpacing(GetAttributeOrProperty("cellspacing", "border-spacing", style), style, out result))
                format.DefaultCellSpacing = result;

            if (IsRightToLeft(style) && !format.RightToLeft)
                format.RightToLeft = true;

            // If any side declares a border style, every side is updated. Sides with no declared
            // style are left as they are. With no declarations at all, every border is cleared.
            if (borderBottomStyle != null || borderTopStyle != null || borderLeftStyle != null || borderRightStyle != null)
            {
                UpdateMultipleBorders(format.Borders, borderBottomStyle, borderTopStyle, borderLeftStyle, borderRightStyle, borderBottomColor, borderTopColor, borderLeftColor, borderRightColor, borderBottomSize, borderTopSize, borderLeftSize, borderRightSize, borderAttribute);
            }
            else
            {
                format.Borders.SetBorders(MultipleBorderTypes.All, SingleBorder.None);
            }

            // Floating tables aligned Left or Right are anchored to that margin edge, with a
            // vertical position relative to the paragraph. Centered floating tables get no
            // positioning.
            if (flowAround || style.IsDefined("float"))
            {
                if (format.Alignment == HorizontalAlignment.Left)
                {
                    format.Positioning.HorizontalPosition = new HorizontalPosition(HorizontalPositionType.Left, HorizontalPositionAnchor.Margin);
                    format.Positioning.VerticalPosition = new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph);
                }
                else if (format.Alignment == HorizontalAlignment.Right)
                {
                    format.Positioning.HorizontalPosition = new HorizontalPosition(HorizontalPositionType.Right, HorizontalPositionAnchor.Margin);
                    format.Positioning.VerticalPosition = new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph);
                }
            }
        }

        /// <summary>
        /// Updates the style of the specified table row using the specified CSS style.
        /// </summary>
        /// <param name="format">The format to update.</param>
        /// <param name="style">The style to apply.</param>
        public static void UpdateTableRowFormat(TableRowFormat format, HtmlElementStyle style)
        {
            // Legacy align and valign attributes on the row are copied into the row's style and
            // its inline style attribute. Cells that read text-align and vertical-align through
            // the style chain then find them.
            ConvertAttributeToProperty("align", "text-align", style);
            ConvertAttributeToProperty("valign", "vertical-align", style);
            bool hidden = false;
            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "display":
                        if (item.Value == "none")
                        {
                            format.Hidden = true;
                            hidden = true;
                        }
                        break;

                    // A CSS height is a minimum. Content can still make the row taller.
                    case "height":
                        double height;
                        if (!TryGetSize(item.Value, style, out height))
                            continue;
                        format.Height = new TableRowHeight(height, TableRowHeightRule.AtLeast);
                        break;

                    case "page-break-inside":
                    case "break-inside":
                        if (item.Value == "avoid" || item.Value == "avoid-page")
                            format.AllowBreakAcrossPages = false;
                        break;
                }
            }

            if (hidden)
                return;

            // A hidden parent or grandparent hides the row too. The row style must have both
            // ancestors, or this lookup throws.
            if (style.ParentStyle["display"] == "none" || style.ParentStyle.ParentStyle["display"] == "none")
            {
                format.Hidden = true;
                return;
            }

            // Any visibility other than "visible" hides the row. A default visibility that already
            // matches the row's state is left unwritten.
            bool isHidden = style["visibility"] != "visible";
            if (style.IsDefault("visibility") && format.Hidden == isHidden)
                return;

            format.Hidden = isHidden;
        }

        public static void UpdateTableCellFormat(Table table, TableCellFormat format, HtmlElementStyle style)
        {
            BorderStyle? borderBottomStyle = null;
            BorderStyle? borderTopStyle = null;
            BorderStyle? borderLeftStyle = null;
            BorderStyle? borderRightStyle = null;

            Color borderBottomColor = Color.Empty;
            Color borderTopColor = Color.Empty;
            Color borderLeftColor = Color.Empty;
            Color borderRightColor = Color.Empty;

            double borderBottomSize = 0;
            double borderTopSize = 0;
            double borderLeftSize = 0;
            double borderRightSize = 0;

            double paddingBottom = 0;
            double paddingTop = 0;
            double paddingLeft = 0;
            double paddingRight = 0;

            // Background precedence comes from assignment order. Later writes win: table format,
            // then grandparent style, then parent style, then the cell itself.
            if (!table.TableFormat.BackgroundColor.IsEmpty)
                format.BackgroundColor = table.TableFormat.BackgroundColor;

            Color backgroundColor;
            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style.ParentStyle.ParentStyle), style, out backgroundColor))
                format.BackgroundColor = backgroundColor;

            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style.ParentStyle), style, out backgroundColor))
                format.BackgroundColor = backgroundColor;

            double height;
            // Unitless heights count as pixels. A cell taller than the last row raises that row's
            // minimum height, so rows grow to fit their tallest cell.
            if (TryGetSize(GetAttributeOrProperty("height", "height", style), style, out height, true))
            {
                var rowFormat = table.Rows[table.Rows.Count - 1].RowFormat;
                if (height > rowFormat.Height.Value)
                    rowFormat.Height = new TableRowHeight(height, TableRowHeightRule.AtLeast); 
            }

            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style), style, out backgroundColor))
                format.BackgroundColor = backgroundColor;

            TableWidth preferredWidth;
            if (TryGetTableWidth(GetAttributeOrProperty("width", "width", style), style, out preferredWidth))
                format.PreferredWidth = preferredWidth;

            VerticalAlignment verticalAlignment;
            // valign or vertical-align sets the cell's vertical alignment. The attributes are then
            // copied into properties so paragraph handling sees them.
            if (TryGetTableCellVerticalAlignment(GetAttributeOrProperty("valign", "vertical-align", style), out verticalAlignment))
                format.VerticalAlignment = verticalAlignment;

            ConvertAttributeToProperty("align", "text-align", style);
            ConvertAttributeToProperty("valign", "vertical-align", style);

            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "border-top-color":
                        TryGetColor(item.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(item.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(item.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(item.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        borderTopStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(item.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(item.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(item.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(item.Value, style, out borderLeftSize);
                        break;
                    case "padding-top":
                        // Only padding values that parse replace the zero defaults. An unparseable
                        // padding keeps 0 for that side.
                        if (!TryGetSize(item.Value, style, out height)) continue;
                        paddingTop = height;
                        break;
                    case "padding-right":
                        if (!TryGetSize(item.Value, style, out height)) continue;
                        paddingRight = height;
                        break;
                    case "padding-bottom":
                        if (!TryGetSize(item.Value, style, out height)) continue;
                        paddingBottom = height;
                        break;
                    case "padding-left":
                        if (!TryGetSize(item.Value, style, out height)) continue;
                        paddingLeft = height;
                        break;
                    case "mso-rotate":
                        // mso-rotate "90" runs the text bottom to top and "-90" top to bottom. Any
                        // other value resets it to left to right.
                        format.TextDirection = GetTableCellTextDirection(item.Value);
                        break;
                    case "writing-mode":
                        // Vertical writing modes map to top-to-bottom text. Other writing-mode
                        // values leave the direction unchanged.
                        if (item.Value == "vertical-lr" || item.Value == "vertical-rl")
                            format.TextDirection = TableCellTextDirection.TopToBottom;
                        break;
                }
            }

            if (borderBottomStyle != null || borderTopStyle != null || borderLeftStyle != null || borderRightStyle != null)
            {
                // The cell passes 0 for the border attribute, so inside borders never come from a
                // cell.
                UpdateMultipleBorders(format.Borders, borderBottomStyle, borderTopStyle, borderLeftStyle, borderRightStyle, borderBottomColor, borderTopColor, borderLeftColor, borderRightColor, borderBottomSize, borderTopSize, borderLeftSize, borderRightSize, 0);
            }
            else if (!AreBordersDefined(style.ParentStyle.ParentStyle.ParentStyle))
            {
                // With no border declarations on the cell or on its great-grandparent style, the
                // cell's borders are cleared. The style must have three ancestors.
                format.Borders.SetBorders(MultipleBorderTypes.All, SingleBorder.None);
            }

            var padding = new Padding(paddingLeft, paddingTop, paddingRight, paddingBottom);
            // Padding is written only when at least one side is non-zero, so a table's default
            // cell padding still applies otherwise.
            if (padding != Padding.None)
                format.Padding = padding;

            return;
        }

        /// <summary>
        /// Updates the size, fill and outline of a horizontal rule using the specified CSS style.
        /// </summary>
        /// <param name="shape">The shape that represents the horizontal rule.</param>
        /// <param name="style">The style to apply.</param>
        public static void UpdateHorizontalRuleStyle(RalsaLin.Office.Document.Drawing.Shape shape, HtmlElementStyle style)
        {
            double size;
            if (style.Element.HasAttribute("size"))
                size = LengthUnitConverter.Convert(style.Element.GetAttributeOrDefault("size", 0d) - 2, LengthUnit.Pixel, LengthUnit.Point);
            else
                TryGetSize(style["height"], style, out size);

            // Only a positive height resizes the rule. Zero or a failed parse keeps the shape's
            // default height.
            if (size > 0)
                shape.Layout.Size = shape.Layout.Size.SetHeight(size);

            Color color;
            bool isOutlineColorSet = false;
            bool isOutlineWidthSet = false;
            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "background-color":
                        // The background color fills both the shape and its outline, so the rule
                        // appears as one solid color.
                        if (TryGetColor(item.Value, style, out color) && color != Color.Empty)
                        {
                            shape.Fill = new RalsaLin.Office.Document.Drawing.SolidColorBrush { Color = color };
                            shape.Outline.Fill = new RalsaLin.Office.Document.Drawing.SolidColorBrush { Color = color };
                        }
                        break;

                    case "border-top-color":
                    case "border-right-color":
                    case "border-bottom-color":
                    case "border-left-color":
                        // The first border color that parses, on any side, sets the outline color.
                        // Later sides are ignored because of the flag.
                        if (!isOutlineColorSet && TryGetColor(item.Value, style, out color))
                        {
                            isOutlineColorSet = true;
                            shape.Outline.Fill = new RalsaLin.Office.Document.Drawing.SolidColorBrush { Color = color };
                        }
                        break;

                    case "border-top-width":
                    case "border-right-width":
                    case "border-bottom-width":
                    case "border-left-width":
                        // The first border width that parses, on any side, sets the outline width.
                        // It reuses size, which was already applied above.
                        if (!isOutlineWidthSet && TryGetBorderWidth(item.Value, style, out size))
                        {
                            isOutlineWidthSet = true;
                            shape.Outline.Width = size;
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// True when the style declares any border-*-style, border-*-width or border-*-color
        /// property, ignoring case. A null style gives false.
        /// </summary>
        private static bool AreBordersDefined(HtmlElementStyle style)
        {
            if (style != null)
            {
                foreach (var keyValuePair in style)
                {
                    if (keyValuePair.Key.StartsWith("border-", StringComparison.OrdinalIgnoreCase)
                        && (keyValuePair.Key.EndsWith("-style", StringComparison.OrdinalIgnoreCase)
                        || keyValuePair.Key.EndsWith("-width", StringComparison.OrdinalIgnoreCase)
                        || keyValuePair.Key.EndsWith("-color", StringComparison.OrdinalIgnoreCase)))
                    {
                        return true;
                    }
                }

            }

            return false;
        }

        /// <summary>
        /// Copies the value of the specified attribute to the specified CSS property of the style and of the inline style of the element.
        /// </summary>
        /// <param name="attributeName">The name of the attribute.</param>
        /// <param name="propertyName">The name of the CSS property.</param>
        /// <param name="style">The style to update.</param>
        public static void ConvertAttributeToProperty(string attributeName, string propertyName, HtmlElementStyle style)
        {
            // Appends "name:value;" to the element's style attribute, adding a separator first
            // when needed, and sets the property in the computed style. For example, "color:red"
            // with align="center" becomes "color:red;text-align:center;". Nothing is done without
            // the attribute.
            if (style.Element.HasAttribute(attributeName))
            {
                string inlineStyle = style.Element.Style;
                if (!String.IsNullOrEmpty(inlineStyle) && inlineStyle[inlineStyle.Length - 1] != ';')
                    inlineStyle += ";";

                string value = style.Element.GetAttribute(attributeName);
                inlineStyle = inlineStyle + propertyName + ":" + value + ";";
                style.SetValue(propertyName, value, StyleValueOptions.None);
                style.Element.SetAttribute("style", inlineStyle);
            }
        }

        private static bool TryGetTableCellVerticalAlignment(string value, out VerticalAlignment result)
        {
            // Text-relative and subscript values map to bottom, superscript and text-top map to
            // top, and middle maps to center. Unknown values give Top and false.
            switch(value)
            {
                case "bottom":
                case "baseline":
                case "text-bottom":
                case "sub":
                    result = VerticalAlignment.Bottom;
                    return true;
                case "top":
                case "text-top":
                case "super":
                    result = VerticalAlignment.Top;
                    return true;
                case "middle":
                    result = VerticalAlignment.Center;
                    return true;

                default:
                    result = VerticalAlignment.Top;
                    return false;
            }
        }

        private static TableCellTextDirection GetTableCellTextDirection(string value)
        {
            switch (value)
            {
                case "90":
                    return TableCellTextDirection.BottomToTop;
                case "-90":
                    return TableCellTextDirection.TopToBottom;
                default:
                    return TableCellTextDirection.LeftToRight;
            }
        }

        private static bool TryGetBorderSpacing(string value, HtmlElementStyle style, out double result)
        {
            // Only one or two values are accepted, and only the first, the horizontal spacing, is
            // used. A unitless number counts as pixels. em, rem and absolute units convert to
            // points.
            var items = StyleUtility.Split(value ?? String.Empty);
            if (items.Length >= 1 && items.Length <= 2)
            {
                string unit;
                if (StyleUtility.TryParseUnit(items[0], out result, out unit))
                {
                    if (result == 0)
                        return true;

                    LengthUnit lengthUnit;
                    if (TryGetLengthUnit(unit, out lengthUnit))
                    {
                        result = LengthUnitConverter.Convert(result, lengthUnit, LengthUnit.Point);
                        return true;
                    }

                    double size;
                    if (unit == "em" && TryGetFontSize(style, out size))
                    {
                        result = size * result;
                        return true;
                    }

                    if (unit == "rem")
                    {
                        result = GetHtmlFontSize(style) * result;
                        return true;
                    }
                }
                else if (StyleUtility.TryParseNumber(items[0], out result))
                {
                    result = LengthUnitConverter.Convert(result, LengthUnit.Pixel, LengthUnit.Point);
                    return true;
                }
            }

            result = 0;
            return false;
        }

        /// <summary>
        /// Percentages stay percentages. Absolute units, em, rem and unitless pixels become points.
        /// Zero becomes 0 points.
        /// </summary>
        private static bool TryGetTableWidth(string value, HtmlElementStyle style, out TableWidth result)
        {
            double parseResult;
            string unit;

            if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
            {
                if (parseResult == 0)
                {
                    result = new TableWidth(0, TableWidthUnit.Point);
                    return true;
                }
                LengthUnit lengthUnit;
                if (TryGetLengthUnit(unit, out lengthUnit))
                {
                    result = new TableWidth(LengthUnitConverter.Convert(parseResult, lengthUnit, LengthUnit.Point),
                        TableWidthUnit.Point);
                    return true;
                }

                double size;
                if (unit == "em" && TryGetFontSize(style, out size))
                {
                    result = new TableWidth(size * parseResult, TableWidthUnit.Point);
                    return true;
                }

                if (unit == "rem")
                {
                    result = new TableWidth(GetHtmlFontSize(style) * parseResult, TableWidthUnit.Point);
                    return true;
                }

                if (unit == "%")
                {
                    result = new TableWidth(parseResult, TableWidthUnit.Percentage);
                    return true;
                }
            }
            else if (StyleUtility.TryParseNumber(value, out parseResult))
            {
                result = new TableWidth(LengthUnitConverter.Convert(parseResult, LengthUnit.Pixel, LengthUnit.Point), TableWidthUnit.Point);
                return true;
            }

            result = default(TableWidth);
            return false;
        }

        /// <summary>
        /// The legacy attribute holds a unitless pixel count, which is converted to points.
        /// </summary>
        private static bool TryParsePixels(string value, out double result)
        {
            if (!StyleUtility.TryParseNumber(value, out result))
                return false;

            result = LengthUnitConverter.Convert(result, LengthUnit.Pixel, LengthUnit.Point);
            return true;
        }

        /// <summary>
        /// Returns the nearest style, self included, that declares the property, or null.
        /// </summary>
        private static HtmlElementStyle GetStyleForProperty(HtmlElementStyle style, string property)
        {
            if (style == null || style.Contains(property))
                return style;

            return GetStyleForProperty(style.ParentStyle, property);
        }

        /// <summary>
        /// Looks up the nearest ancestor that declares the property and resolves its value there.
        /// Percentages resolve against the ancestors above it.
        /// </summary>
        private static bool TryGetParentLengthPropertyValue(HtmlElementStyle style, string property, out double result)
        {
            var parent = style?.ParentStyle;
            if (parent == null)
            {
                result = 0;
                return false;
            }

            if (parent.Contains(property))
            {
                GetAttributeOrProperty("width", "width", parent);
                return TryGetLengthPropertyValue(parent[property], parent, property, out result);
            }

            return TryGetParentLengthPropertyValue(parent, property, out result);
        }

        /// <summary>
        /// Percentages resolve against the declaring style's parent value. For width:50% under a
        /// 400-point ancestor, the result is 200. Absolute units, em and rem resolve directly.
        /// </summary>
        private static bool TryGetLengthPropertyValue(string value, HtmlElementStyle style, string property, out double result)
        {
            string unit;
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                if (result == 0)
                    return true;

                LengthUnit lengthUnit;
                if (TryGetLengthUnit(unit, out lengthUnit))
                {
                    result = LengthUnitConverter.Convert(result, lengthUnit, LengthUnit.Point);
                    return true;
                }

                double size;
                if (unit == "em" && TryGetFontSize(style, out size))
                {
                    result = size * result;
                    return true;
                }

                if (unit == "rem")
                {
                    result = GetHtmlFontSize(style) * result;
                    return true;
                }

                double parentSize;
                if (unit == "%" && TryGetParentLengthPropertyValue(GetStyleForProperty(style, property), property, out parentSize))
                {
                    result = parentSize * (result / 100);
                    return true;
                }
            }

            return false;
        }

        private static bool TryGetListTemplateType(string value, out ListTemplateType listType)
        {
            // Both CSS keywords and legacy type attributes are accepted. The match is
            // case-sensitive, so "a" gives lowercase letters and "A" uppercase. Unknown values
            // give Bullet and false.
            switch (value)
            {
                case "circle":
                    listType = ListTemplateType.BulletCircle;
                    return true;
                case "disc":
                    listType = ListTemplateType.Bullet;
                    return true;
                case "square":
                    listType = ListTemplateType.BulletSquare;
                    return true;

                case "decimal":
                case "decimal-leading-zero":
                case "1":
                    listType = ListTemplateType.NumberWithDot;
                    return true;
                case "lower-alpha":
                case "lower-latin":
                case "a":
                    listType = ListTemplateType.LowerLetterWithDot;
                    return true;
                case "lower-roman":
                case "i":
                    listType = ListTemplateType.LowerRomanNumberWithDot;
                    return true;
                case "upper-alpha":
                case "upper-latin":
                case "A":
                    listType = ListTemplateType.UpperLetterWithDot;
                    return true;
                case "upper-roman":
                case "I":
                    listType = ListTemplateType.UpperRomanNumberWithDot;
                    return true;

                case "none":
                    listType = ListTemplateType.None;
                    return true;

                default:
                    listType = ListTemplateType.Bullet;
                    return false;
            }
        }

        /// <summary>
        /// Creates a list style.
        /// </summary>
        /// <param name="style">Contains the CSS list style information. Cannot be null.</param>
        /// <param name="bulletPictureCreator">Actor that creates bullet pictures from css.</param>
        /// <param name="level">The list level.</param>
        public static ListStyle GetListStyle(HtmlElementStyle style, Func<string, Picture> bulletPictureCreator, int level)
        {
            ListStyle result;
            ListTemplateType type;
            // The type attribute is used when list-style-type is absent or default. An
            // unrecognized value still produces a bulleted list.
            result = TryGetListTemplateType(GetAttributeOrProperty("type", "list-style-type", style), out type)
                ? new ListStyle(type)
                : new ListStyle(ListTemplateType.Bullet);

            var numberStyle = result.ListLevelFormats[0].NumberStyle;
            // Roman numerals are right-aligned at text position 9. Every other style is
            // left-aligned at 18.
            var alignment = numberStyle == NumberStyle.UpperRoman || numberStyle == NumberStyle.LowerRoman
                ? HorizontalAlignment.Right
                : HorizontalAlignment.Left;
            var textPosition = numberStyle == NumberStyle.UpperRoman || numberStyle == NumberStyle.LowerRoman
                ? 9
                : 18;
            // A bullet picture is requested only for bullet lists. The creator receives the raw
            // list-style-image value.
            var bulletPicture = numberStyle == NumberStyle.Bullet ? bulletPictureCreator(style["list-style-image"]) : null;

            // The first level's data is cloned, every "1" in its LvlText is replaced with level +
            // 1, and the result is stored at the requested level. For level 2, each "1" becomes
            // "3".
            var lvl = (ListLevelFormatData)result.lvl[0].Clone();
            lvl.LvlText = lvl.LvlText.Replace("1", (level + 1).ToString(CultureInfo.InvariantCulture));

            result.lvl[level] = lvl;

            // Every level format receives the same number style, alignment, text position and
            // picture, so nested levels look like the first one.
            foreach (var format in result.ListLevelFormats)
            {
                format.NumberStyle = numberStyle;
                format.Alignment = alignment;
                format.TextPosition = textPosition;
                if (bulletPicture != null) format.BulletPicture = bulletPicture;
            }

            return result;
        }

        /// <summary>
        /// Updates the specified style by reading fonts and text properties.
        /// </summary>
        /// <param name="format">The character format to update. Cannot be null.</param>
        /// <param name="style">The style to read. Cannot be null.</param>
        /// <param name="includeInheritable">Whether to include inheritable properties. Undefined properties are not included even when this property is true.</param>
        /// <param name="includeUndefinedProperties">Whether to include undefined properties. This is useful when converting HTML to other file formats.</param>
        public static void UpdateCharacterFormat(CharacterFormat format, HtmlElementStyle style, bool includeInheritable, bool includeUndefinedProperties)
        {
            BorderStyle? characterBorderStyle = null;
            var characterBorderColor = Color.Empty;

            double position = 0;
            double characterBorderWidth = 0;

            // Font size, family and color are applied first. The loop then adds positioning,
            // decoration and border values.
            UpdateFontFormat(format, style, includeInheritable, includeUndefinedProperties);

            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "vertical-align":
                        if (item.Value == "sub")
                        {
                            format.Subscript = true;
                        }
                        else if (item.Value == "super")
                        {
                            format.Superscript = true;
                        }
                        else if (TryGetCharacterPosition(item.Value, style, out position))
                        {
                            format.Position = position;
                        }

                        break;

                    case "text-decoration-line":
                        if (item.Value == "line-through")
                        {
                            if (style["text-decoration-style"] == "double")
                                format.DoubleStrikethrough = true;
                            else
                                format.Strikethrough = true;
                        }
                        else
                        {
                            UnderlineType underlineStyle;
                            Color color;
                            if (item.Value == "underline" && TryGetUnderlineType(style["text-decoration-style"], out underlineStyle) &&
                                TryGetColor(style["text-decoration-color"], style, out color))
                            {
                                format.UnderlineStyle = underlineStyle;
                                format.UnderlineColor = color;
                            }
                        }

                        break;

                    // Only the top border properties are read. They give the single border that a
                    // character format carries.
                    case "border-top-style":
                        characterBorderStyle = GetBorderStyle(item.Value);
                        break;

                    case "border-top-width":
                        TryGetBorderWidth(item.Value, style, out characterBorderWidth);
                        break;

                    case "border-top-color":
                        TryGetColor(item.Value, style, out characterBorderColor);
                        break;
                }
            }

            // Walks up through inline ancestors until one has a usable background color, and
            // applies the first one found. The walk stops at the first non-inline style.
            var borderEnableStyle = style;
            var isBorderEnableStyleInline = borderEnableStyle["display"].StartsWith("inline", StringComparison.OrdinalIgnoreCase);

            // Support inline background-color and borders
            while (isBorderEnableStyleInline)
            {
                Color color;
                if (TryGetColor(borderEnableStyle["background-color"], borderEnableStyle, out color) && color != Color.Empty)
                {
                    if (CharacterFormat.IsHighlightColorSupported(color))
                        format.HighlightColor = color;
                    else
                        format.BackgroundColor = color;

                    // Breaking out leaves isBorderEnableStyleInline true. The character border
                    // below is applied only when an inline background color was found.
                    break;
                }

                borderEnableStyle = borderEnableStyle.ParentStyle;
                isBorderEnableStyleInline = borderEnableStyle["display"].StartsWith("inline", StringComparison.OrdinalIgnoreCase);
            }

            if (includeInheritable)
            {
                bool isEnabled = style["text-transform"] == "uppercase";
                // Each toggle is written when the property is not default, or when it is defined
                // (or includeUndefinedProperties is set) and differs from the current value. For
                // example, a default font-style that is only defined and already matches is not
                // written again.
                if (!style.IsDefault("text-transform") ||
                    (includeUndefinedProperties || style.IsDefined("text-transform")) && format.AllCaps != isEnabled)
                    format.AllCaps = isEnabled;

                isEnabled = style["font-variant"] == "small-caps";
                if (!style.IsDefault("font-variant") ||
                    (includeUndefinedProperties || style.IsDefined("font-variant")) && format.SmallCaps != isEnabled)
                    format.SmallCaps = isEnabled;

                isEnabled = style["font-style"] == "italic";
                if (!style.IsDefault("font-style") ||
                    (includeUndefinedProperties || style.IsDefined("font-style")) && format.Italic != isEnabled)
                    format.Italic = isEnabled;

                isEnabled = IsBold(style["font-weight"]);
                if (!style.IsDefault("font-weight") ||
                    (includeUndefinedProperties || style.IsDefined("font-weight")) && format.Bold != isEnabled)
                    format.Bold = isEnabled;

                // Hidden is on for any visibility other than "visible", or for display:none.
                isEnabled = style["visibility"] != "visible" || style["display"] == "none";
                if (!style.IsDefault("visibility") ||
                    (includeUndefinedProperties || style.IsDefined("visibility")) && format.Hidden != isEnabled)
                    format.Hidden = isEnabled;

                // Only declared letter spacing is applied. "normal" gives 0 and lengths give
                // points.
                if (!style.IsDefault("letter-spacing") && TryGetLetterSpacing(style["letter-spacing"], style, out position))
                    format.Spacing = position;

                if (IsRightToLeft(style) && !format.RightToLeft)
                    format.RightToLeft = true;
            }

            if (isBorderEnableStyleInline)
            {
                // A character border needs a recognized style and a positive width. The color may
                // be empty.
                if (characterBorderStyle != null && characterBorderWidth > 0)
                    format.Border = new SingleBorder(characterBorderStyle.Value, characterBorderColor, characterBorderWidth);
            }
        }

        private static void UpdateMultipleBorders(MultipleBorders borders,
            BorderStyle? borderBottomStyle, BorderStyle? borderTopStyle, BorderStyle? borderLeftStyle,
            BorderStyle? borderRightStyle, Color borderBottomColor, Color borderTopColor, Color borderLeftColor,
            Color borderRightColor, double borderBottomSize, double borderTopSize, double borderLeftSize, double borderRightSize, double borderAttribute,
            int borderBottomSpace = 0, int borderTopSpace = 0, int borderLeftSpace = 0, int borderRightSpace = 0)
        {
            // The four sides are handled independently. A side whose style is null, meaning not
            // declared, is skipped.
            UpdateSingleBorder(borders, MultipleBorderTypes.Bottom, borderBottomStyle, borderBottomColor, borderBottomSize, borderBottomSpace);
            UpdateSingleBorder(borders, MultipleBorderTypes.Top, borderTopStyle, borderTopColor, borderTopSize, borderTopSpace);
            UpdateSingleBorder(borders, MultipleBorderTypes.Left, borderLeftStyle, borderLeftColor, borderLeftSize, borderLeftSpace);
            UpdateSingleBorder(borders, MultipleBorderTypes.Right, borderRightStyle, borderRightColor, borderRightSize, borderRightSpace);

            // Inside grid lines are added when a border attribute is given, the target supports
            // inside borders, and all four side colors are equal. They take the attribute value as
            // their width.
            if (borderAttribute > 0 && borders.SupportsBorderType(SingleBorderType.InsideHorizontal)
                && borders.SupportsBorderType(SingleBorderType.InsideVertical)
                && Util.AllEqual(new[] { borderBottomColor, borderTopColor, borderLeftColor, borderRightColor }))
            {
                UpdateSingleBorder(borders, MultipleBorderTypes.Inside, BorderStyle.Single, borderBottomColor, borderAttribute, 0);
            }
        }

        private static void UpdateSingleBorder(MultipleBorders borders, MultipleBorderTypes type,
            BorderStyle? style, Color color, double size, int space)
        {
            if (style == null)
                return;

            // A visible border needs a non-None style, a positive size and a color with non-zero
            // alpha. A declared but invisible border clears any existing visible border on that
            // side.
            if (style.Value != BorderStyle.None && size > 0 && color.A > 0)
            {
                borders.SetBorders(type, new SingleBorder(style.Value, color, size, space));
            }
            else if (
                MultipleBorders.ToSingleBorderTypes(type)
                    .Any(border => borders[border].Style != BorderStyle.None))
            {
                borders.SetBorders(type, BorderStyle.None, Color.Empty, 0);
            }
        }

        /// <summary>
        /// Changes only the spacing of an existing visible border, either replacing it or adding to
        /// it. With no visible border on that side, it returns false and writes nothing.
        /// </summary>
        private static bool TryUpdateBorderSpace(MultipleBorders borders, SingleBorderType type, int space, bool increaseCurrentSpace = false)
        {
            var border = borders.GetBorder(type);
            if (border == null || border.Value.Style == BorderStyle.None || border.Value.Width == 0)
                return false;

            borders.SetBorder(type, new SingleBorder(border.Value.Style, border.Value.Color, border.Value.Width, increaseCurrentSpace ? border.Value.Space + space : space));
            return true;
        }

        /// <summary>
        /// Applies the specified CSS style to the border of a page.
        /// </summary>
        /// <param name="section">The section that contains the page.</param>
        /// <param name="style">The style to apply.</param>
        /// <returns>Whether the border formatting was applied.</returns>
        private static bool UpdateSectionBorders(Section section, HtmlElementStyle style)
        {
            BorderStyle? borderBottomStyle = null;
            BorderStyle? borderTopStyle = null;
            BorderStyle? borderLeftStyle = null;
            BorderStyle? borderRightStyle = null;
            Color borderBottomColor = Color.Empty;
            Color borderTopColor = Color.Empty;
            Color borderLeftColor = Color.Empty;
            Color borderRightColor = Color.Empty;
            double borderBottomSize = 0;
            double borderTopSize = 0;
            double borderLeftSize = 0;
            double borderRightSize = 0;
            double paddingBottom = 0;
            double paddingTop = 0;
            double paddingLeft = 0;
            double paddingRight = 0;

            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "border-top-color":
                        TryGetColor(item.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(item.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(item.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(item.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        borderTopStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(item.Value);
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(item.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(item.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(item.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(item.Value, style, out borderLeftSize);
                        break;
                    case "padding-top":
                        TryGetSize(item.Value, style, out paddingTop);
                        break;
                    case "padding-bottom":
                        TryGetSize(item.Value, style, out paddingBottom);
                        break;
                    case "padding-right":
                        TryGetSize(item.Value, style, out paddingRight);
                        break;
                    case "padding-left":
                        TryGetSize(item.Value, style, out paddingLeft);
                        break;
                }
            }

            var pageBorders = section.PageSetup.PageBorders;
            // Page borders follow the same rules as table borders. Undeclared sides stay as they
            // were.
            UpdateMultipleBorders(pageBorders, borderBottomStyle, borderTopStyle, borderLeftStyle, borderRightStyle, borderBottomColor, borderTopColor, borderLeftColor, borderRightColor, borderBottomSize, borderTopSize, borderLeftSize, borderRightSize, 0);

            // Padding becomes page border spacing, truncated to whole points, but only when at
            // least one side has a visible border. The true result then tells the caller that
            // borders were applied.
            if ((borderTopStyle ?? BorderStyle.None) != BorderStyle.None && borderTopSize > 0 ||
                (borderRightStyle ?? BorderStyle.None) != BorderStyle.None && borderRightSize > 0 ||
                (borderBottomStyle ?? BorderStyle.None) != BorderStyle.None && borderBottomSize > 0 ||
                (borderLeftStyle ?? BorderStyle.None) != BorderStyle.None && borderLeftSize > 0)
            {
                if (paddingBottom > 0)
                    TryUpdateBorderSpace(pageBorders, SingleBorderType.Bottom, (int) paddingBottom);
                if (paddingTop > 0)
                    TryUpdateBorderSpace(pageBorders, SingleBorderType.Top, (int) paddingTop);
                if (paddingLeft > 0)
                    TryUpdateBorderSpace(pageBorders, SingleBorderType.Left, (int) paddingLeft);
                if (paddingRight > 0)
                    TryUpdateBorderSpace(pageBorders, SingleBorderType.Right, (int) paddingRight);

                return true;
            }

            return false;
        }

        /// <summary>
        /// Applies the specified CSS style to the section.
        /// </summary>
        /// <param name="section">The section to update.</param>
        /// <param name="bodyStyle">The style to apply.</param>
        public static void UpdateSectionFormat(Section section, HtmlElementStyle bodyStyle)
        {
            string bodyColor = null;
            // The last style rule whose selector is "@page" supplies the page settings. Its
            // properties are read into a new style created from the document's html element.
            // Without such a rule, the body style is used.
            CssRule rule = (CssRule)bodyStyle.Element.Document.Context.Rules.LastOrDefault(r => r.RuleType == CssRuleType.Style && r.Selector.ToString() == "@page");
            HtmlElementStyle style = bodyStyle;
            if (rule != null)
            {
                style = new HtmlElementStyle(bodyStyle.Element.Document.Html);
                foreach (var property in rule.Properties)
                    StyleContext.ReadProperty(property, style, false);
            }

            double size = 0;
            bool isPaperTypeDefined = false;
            Color color;
            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "size-orientation":
                        Orientation orientation;
                        if (!TryGetPageOrientation(item.Value, out orientation))
                            break;
                        section.PageSetup.Orientation = orientation;
                        break;

                    case "size-width":
                        // Page width and height are skipped once a paper type has been read
                        // earlier in the iteration. A size-width that comes before the paper type
                        // still applies and is then replaced by the paper type setting.
                        if (isPaperTypeDefined || !TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageWidth = size;
                        break;
                    case "size-height":
                        if (isPaperTypeDefined || !TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageHeight = size;
                        break;
                    case "size-paper-type":
                        if (!TryGetPaperType(item.Value, section.PageSetup))
                            break;
                        isPaperTypeDefined = true;
                        break;

                    case "margin-top":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageMargins.Top = size;
                        break;
                    case "margin-right":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageMargins.Right = size;
                        break;
                    case "margin-bottom":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageMargins.Bottom = size;
                        break;
                    case "margin-left":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageMargins.Left = size;
                        break;

                    case "mso-header-margin":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageMargins.Header = size;
                        break;
                    case "mso-footer-margin":
                        if (!TryGetSize(item.Value, style, out size))
                            break;
                        section.PageSetup.PageMargins.Footer = size;
                        break;

                    case "background-color":
                        // The raw background color is kept and parsed after the loop, so a
                        // fallback to body can be tried.
                        bodyColor = item.Value;
                        break;
                }
            }

            if (bodyColor == null)
                bodyColor = GetAttributeOrProperty("bgcolor", "background-color", bodyStyle);

            // transparent is never used as a page color. Any other value that parses becomes the
            // page color.
            if (!String.Equals("transparent", bodyColor, StringComparison.OrdinalIgnoreCase) &&
                TryGetColor(bodyColor, style, out color))
            {
                section.PageSetup.PageColor = color;
            }

            // Body borders are used when there is no @page rule, or when the @page rule produces
            // no visible border.
            if (style == bodyStyle || !UpdateSectionBorders(section, style))
                UpdateSectionBorders(section, bodyStyle);
        }

        /// <summary>
        /// Updates the specified style by reading font and text properties.
        /// </summary>
        /// <param name="format">The character format to update. Cannot be null.</param>
        /// <param name="style">The style to read. Cannot be null.</param>
        /// <param name="includeInheritable">Whether to include inheritable properties. Undefined properties are not included even when this property is true.</param>
        /// <param name="includeUndefinedProperties">Whether to include undefined properties. This is useful when converting HTML to other file formats.</param>
        public static void UpdateFontFormat(CharacterFormat format, HtmlElementStyle style, bool includeInheritable = true, bool includeUndefinedProperties = false)
        {
            // For a font element, its size, face and color attributes take part only when the
            // format has no explicit value for them in Data. face and color fall back to the CSS
            // values when the attribute is missing.
            var isFont = style.Element.TagName == "font";

            double result;
            if (isFont && format.Data.Size == null && TryGetFontTagSize(style.Element.GetAttributeOrDefault("size", String.Empty), out result) ||
                includeInheritable && TryGetFontSize(style, out result))
            {
                // The size is written when font-size is not default, or when it is defined (or
                // undefined properties are included) and differs from the current size.
                if (!style.IsDefault("font-size") ||
                    (includeUndefinedProperties || style.IsDefined("font-size")) && format.Size != result)
                    format.Size = result;
            }

            string fontFamily;
            if (isFont && format.Data.Fonts == null && TryGetFontFamily(style.Element.GetAttributeOrDefault("face", style["font-family"]), out fontFamily) ||
                includeInheritable && TryGetFontFamily(style["font-family"], out fontFamily))
            {
                // Font names are compared ignoring case, so "ARIAL" does not replace "Arial".
                if (!style.IsDefault("font-family") ||
                    (includeUndefinedProperties || style.IsDefined("font-family")) && !String.Equals(format.FontName, fontFamily, StringComparison.OrdinalIgnoreCase))
                    format.FontName = fontFamily;
            }

            Color color;
            if (isFont && format.Data.FontColor == null && TryGetColor(style.Element.GetAttributeOrDefault("color", style["color"]), style, out color) ||
                includeInheritable && TryGetColor(style["color"], style, out color))
            {
                if (!style.IsDefault("color") ||
                    (includeUndefinedProperties || style.IsDefined("color")) && format.FontColor != color)
                    format.FontColor = color;
            }
        }

        /// <summary>
        /// Converts the specified value to a letter spacing in points using the specified font.
        /// </summary>
        /// <param name="value">The string that contains the letter spacing.</param>
        /// <param name="style">The style of containing the letter spacing.</param>
        /// <param name="result">When this method returns, contains the letter spacing in points. This parameter is passed unitialized.</param>
        /// <returns><c>true</c> if the letter spacing was successfully converted to the number of points using the font; otherwise <c>false</c>.</returns>
        private static bool TryGetLetterSpacing(string value, HtmlElementStyle style, out double result)
        {
            // "normal" means no extra spacing and returns 0.
            if (value == "normal")
            {
                result = 0;
                return true;
            }

            string unit;
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                if (result == 0)
                    return true;

                LengthUnit lengthUnit;
                if (TryGetLengthUnit(unit, out lengthUnit))
                {
                    result = LengthUnitConverter.Convert(result, lengthUnit, LengthUnit.Point);
                    return true;
                }

                double size;
                if (unit == "em" && TryGetFontSize(style, out size))
                {
                    result = size * result;
                    return true;
                }

                if (unit == "rem")
                {
                    result = GetHtmlFontSize(style) * result;
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Converts the specified value to a character positon using the specified font.
        /// </summary>
        /// <param name="value">The string that contains the character position.</param>
        /// <param name="style">the style of containing the character position.</param>
        /// <param name="result">When this method returns, contains the character position in points. This parameter is passed uninitialized.</param>
        /// <returns><c>true</c> if the character position was successfully converted to the number of points using the font; otherwise <c>false</c>.</returns>
        private static bool TryGetCharacterPosition(string value, HtmlElementStyle style, out double result)
        {
            string unit;
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                if (result == 0)
                    return true;

                LengthUnit lengthUnit;
                if (TryGetLengthUnit(unit, out lengthUnit))
                {
                    result = LengthUnitConverter.Convert(result, lengthUnit, LengthUnit.Point);
                    return true;
                }

                double size;
                if (unit == "em" && TryGetFontSize(style, out size))
                {
                    result = size * result;
                    return true;
                }

                if (unit == "rem")
                {
                    result = GetHtmlFontSize(style) * result;
                    return true;
                }

                double lineHeight;
                LineSpacingRule rule;
                // A percentage is taken of the resolved line-height: 50% of a 12-point line gives
                // 6.
                if (unit == "%" && TryGetLineHeight(style["line-height"], out lineHeight, out rule))
                {
                    result = lineHeight * (result / 100);
                    return true;
                }
            }

            return false;
        }

        private static bool TryGetUnderlineType(string value, out UnderlineType result)
        {
            switch (value)
            {
                // Maps decoration styles to underline types. "wavy" gives Wave. Unknown values
                // give None and false.
                case "solid": result = UnderlineType.Single; return true;
                case "double": result = UnderlineType.Double; return true;
                case "dotted": result = UnderlineType.Dotted; return true;
                case "dashed": result = UnderlineType.Dashed; return true;
                case "wavy": result = UnderlineType.Wave; return true;

                default:
                    result = UnderlineType.None;
                    return false;
            }
        }

        private static bool TryGetPageOrientation(string value, out Orientation result)
        {
            switch (value)
            {
                case "portrait":
                    result = Orientation.Portrait;
                    return true;
                case "landscape":
                    result = Orientation.Landscape;
                    return true;
                default:
                    result = Orientation.Portrait;
                    return false;
            }
        }

        private static bool TryGetPaperType(string value, PageSetup pageSetup)
        {
            switch (value)
            {
                // Standard names select a PaperType. The JIS sizes and ledger instead set explicit
                // dimensions, 257 by 364 mm, 182 by 257 mm, and 11 by 17 inches.
                case "a3": pageSetup.PaperType = PaperType.A3; return true;
                case "a4": pageSetup.PaperType = PaperType.A4; return true;
                case "a5": pageSetup.PaperType = PaperType.A5; return true;
                case "b4": pageSetup.PaperType = PaperType.B4; return true;
                case "b5": pageSetup.PaperType = PaperType.B5; return true;
                case "letter": pageSetup.PaperType = PaperType.Letter; return true;
                case "legal": pageSetup.PaperType = PaperType.Legal; return true;
                case "jis-b4": pageSetup.PageWidth = LengthUnitConverter.Convert(257, LengthUnit.Millimeter, LengthUnit.Point); pageSetup.PageHeight = LengthUnitConverter.Convert(364, LengthUnit.Millimeter, LengthUnit.Point); return true;
                case "jis-b5": pageSetup.PageWidth = LengthUnitConverter.Convert(182, LengthUnit.Millimeter, LengthUnit.Point); pageSetup.PageHeight = LengthUnitConverter.Convert(257, LengthUnit.Millimeter, LengthUnit.Point); return true;
                case "ledger": pageSetup.PageWidth = LengthUnitConverter.Convert(11, LengthUnit.Inch, LengthUnit.Point); pageSetup.PageHeight = LengthUnitConverter.Convert(17, LengthUnit.Inch, LengthUnit.Point); return true;

                default:
                    return false;
            }
        }

        private static bool IsBold(string value)
        {
            double result;
            // Numeric weights above 550 count as bold: 600 is bold and 500 is not. Other keywords,
            // such as "lighter", are not.
            return value == "bold" || value == "bolder" || (StyleUtility.TryParseNumber(value, out result) && result > 550);
        }

        /// <summary>
        /// Checks whether the writing directino is right to left.
        /// </summary>
        /// <param name="style">The style to use in the identification process.</param>
        private static bool IsRightToLeft(HtmlElementStyle style)
        {
            // Copies a dir attribute into the direction property first, so legacy markup and CSS
            // give the same answer.
            ConvertAttributeToProperty("dir", "direction", style);
            return style["direction"] == "rtl";
        }

        #region HeadingStyles

        private static void CheckForHeadlineStyles(Paragraph paragraph, HtmlElementStyle style, BitArray handledHeadingStyles)
        {
            int index = -1;
            ParagraphStyle alternateParagraphStyle = null;

            // Climbs from the element through its ancestors until an h1 to h6 element is found.
            // Without one, the paragraph keeps its style. The index is the heading level minus
            // one.
            while (alternateParagraphStyle == null)
            {
                switch (style.Element.TagName)
                {
                    case "h1":
                        alternateParagraphStyle = (ParagraphStyle) paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading1);
                        index = 0;
                        break;
                    case "h2":
                        alternateParagraphStyle = (ParagraphStyle) paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading2);
                        index = 1;
                        break;
                    case "h3":
                        alternateParagraphStyle = (ParagraphStyle) paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading3);
                        index = 2;
                        break;
                    case "h4":
                        alternateParagraphStyle = (ParagraphStyle) paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading4);
                        index = 3;
                        break;
                    case "h5":
                        alternateParagraphStyle = (ParagraphStyle) paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading5);
                        index = 4;
                        break;
                    case "h6":
                        alternateParagraphStyle = (ParagraphStyle) paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading6);
                        index = 5;
                        break;

                    default:
                        if ((style = style.ParentStyle) == null)
                            return;
                        break;
                }
            }

            // The heading style's font formatting is copied only the first time each level is
            // seen, with handledHeadingStyles recording which levels are done.
            if (handledHeadingStyles != null && !handledHeadingStyles[index])
            {
                // This trick is used to copy the properties from an HtmlElementStyle to a CharacterFormat
                var span = new HtmlElement(style.Element.TagName);
                // The temporary element has the heading's tag name. It is read while attached to
                // the body and then removed, so the HTML tree is unchanged afterward.
                style.Element.Document.Body.Nodes.Add(span);
                UpdateFontFormat(alternateParagraphStyle.CharacterFormat, span.GetStyle(), true, true);
                style.Element.Document.Body.Nodes.Remove(span);
                
                handledHeadingStyles[index] = true;
            }

            paragraph.ParagraphFormat.Style = alternateParagraphStyle;
        }

        #endregion HeadingStyles

        private static string GetAttributeOrProperty(string attributeName, string propertyName, HtmlElementStyle style)
        {
            // The attribute wins only when the property is absent or carries its default value. A
            // declared CSS value therefore overrides a legacy attribute.
            if (style.Element.HasAttribute(attributeName) &&
                (!style.Contains(propertyName) || style.IsDefault(propertyName)))
            {
                return style.Element.GetAttribute(attributeName);
            }

            // Inherited properties return the computed value even when not declared. Non-inherited
            // ones return the empty string unless declared here.
            if (StyleUtility.IsInheritedProperty(propertyName) || style.Contains(propertyName))
                return style[propertyName];

            // for non-inherited properties (like width and height), check whether destination property contains a value
            return String.Empty;
        }

        #endregion Methods

        /// <summary>
        /// Determines whether the specified node is empty.
        /// </summary>
        /// <param name="node">The node to check.</param>
        /// <returns><c>true</c> if the specified node is empty; otherwise, <c>false</c>.</returns>
        /// <remarks>Comment nodes are ignored, text nodes that contain only whitespace are considered to be empty.</remarks>
        public static bool IsEmptyNode(HtmlNode node)
        {
            // Elements always count as content. Text counts as empty when it is whitespace only,
            // and any other node type, such as a comment, counts as empty.
            switch (node.NodeType)
            {
                case HtmlNodeType.Element:
                    return false;

                case HtmlNodeType.Text:
                    return HtmlUtility.IsWhitespaceText(((HtmlText) node).Text);
            }

            return true;
        }

        /// <summary>
        /// Determines whether the specified element is empty.
        /// </summary>
        /// <param name="element">The element to check.</param>
        /// <returns><c>true</c> if the specified element is empty; otherwise <c>false</c>.</returns>
        public static bool IsEmptyElement(HtmlElement element)
        {
            var nodes = element.Nodes;
            // An element with no node collection, or with only empty nodes, counts as empty.
            return nodes == null || nodes.All(n => IsEmptyNode(n));
        }

        /// <summary>
        /// Returns a boolean that indicates whether the specified string refers to a valid hyperlink target.
        /// </summary>
        /// <param name="target">The string to check.</param>
        /// <returns>A boolean indicating whether the specified string refers to a valid hyperlink target.</returns>
        public static bool IsHyperlinkTargetSupported(string target)
        {
            // Only the four standard browsing-context keywords count. Named frames return false.
            return target == "_blank" || target == "_parent" || target == "_self" || target == "_top";
        }

        /// <summary>
        /// Applies the specified text transformation to the text of the specified run.
        /// </summary>
        /// <param name="run">The run to update.</param>
        /// <param name="textTransform">The value of the text-transform property.</param>
        public static void ApplyTextTransform(Run run, string textTransform)
        {
            // Lowercase uses invariant rules. Uppercase and small-caps are left to the character
            // format, so the text itself is unchanged for them.
            if (textTransform == "lowercase")
            {
                run.Text = run.Text.ToLowerInvariant();
                return;
            }

            if (textTransform != "capitalize")
                return;

            // For capitalize, the first letter or digit after whitespace is uppercased: "hello
            // world" gives "Hello World". Punctuation does not end a word, so in "it's" the s
            // stays lowercase.
            bool isInWord = false;
            char[] chars = run.Text.ToCharArray();
            for (int i = 0; i < chars.Length; i++)
            {
                char c = chars[i];
                if (isInWord && char.IsWhiteSpace(c))
                {
                    isInWord = false;
                }
                else if (!isInWord && char.IsLetterOrDigit(c))
                {
                    chars[i] = char.ToUpperInvariant(c);
                    isInWord = true;
                }
            }

            run.Text = new string(chars);
        }

        /// <summary>
        /// Converts the dir attribute of the specified style and all its parent styles to the direction property.
        /// </summary>
        /// <param name="style">The style to update.</param>
        public static void CheckWritingDirection(HtmlElementStyle style)
        {
            // Walks from the style to the root, copying dir into direction on every level.
            do
            {
                ConvertAttributeToProperty("dir", "direction", style);
                style = style.ParentStyle;
            } while (style != null);
        }

        /// <summary>
        /// Updates the fill and outline of the specified picture using the specified style.
        /// </summary>
        /// <param name="picture">The picture to update.</param>
        /// <param name="style">The style to apply.</param>
        private static void UpdateFillAndOutline(Picture picture,
            HtmlElementStyle style)
        {
            // The outline width defaults to 1, so a border style without a width still draws.
            BorderStyle borderStyle = BorderStyle.None;
            double width = 1;
            Color outlineColor = Color.Empty;

            foreach (var item in style)
            {
                switch (item.Key)
                {
                    case "background-color":
                        Color color;

                        if (TryGetColor(item.Value, style, out color))
                            picture.Fill.SetSolid(color);

                        break;

                    case "border-top-style":
                        borderStyle = GetBorderStyle(item.Value) ?? BorderStyle.None;
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(item.Value, style, out width);
                        break;
                    case "border-top-color":
                        TryGetColor(item.Value, style, out outlineColor);
                        break;
                }
            }

            if (borderStyle != BorderStyle.None && width > 0)
            {
                picture.Outline.Width = width;

                // Without a border color, the text color is used for the outline.
                if (outlineColor.IsEmpty)
                    TryGetColor(style["color"], style, out outlineColor);

                picture.Outline.Fill.SetSolid(outlineColor);
            }
        }

        private static bool TryGetLineHeight(string value, out double result, out LineSpacingRule rule)
        {
            string unit;
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                // Zero gives an AtLeast spacing of 0.
                if (result == 0)
                {
                    rule = LineSpacingRule.AtLeast;
                    return true;
                }

                LengthUnit lengthUnit;
                if (TryGetLengthUnit(unit, out lengthUnit))
                {
                    result = LengthUnitConverter.Convert(result, lengthUnit, LengthUnit.Point);
                    rule = LineSpacingRule.AtLeast;
                    return true;
                }

                if (unit == "%")
                {
                    result /= 100;
                    rule = LineSpacingRule.Multiple;
                    return true;
                }

                // em and rem keep their number as a multiple: 1.2em gives 1.2.
                if (unit == "em" || unit == "rem")
                {
                    rule = LineSpacingRule.Multiple;
                    return true;
                }
            }
            else if (StyleUtility.TryParseNumber(value, out result))
            {
                rule = LineSpacingRule.Multiple;
                return true;
            }

            // Unparseable values report Exactly and false, and callers then leave line spacing
            // alone.
            rule = LineSpacingRule.Exactly;
            return false;
        }

        public static Picture CreateImage(PictureData data, DocumentModel document,
            HtmlElementStyle style, Element parent, PageSetup pageSetup)
        {
            // Percentages in width resolve against the space available in the parent. Height has
            // no such base.
            double parentWidth = GetParentWidth(parent, pageSetup);

            double width;
            if (!TryGetSize(GetAttributeOrProperty("width", "width", style), style, out width, true, parentWidth))
                width = Double.NaN;

            double height;
            if (!TryGetSize(GetAttributeOrProperty("height", "height", style), style, out height, true))
                height = Double.NaN;
            
            Picture picture;
            // A zero width or height keeps the picture's natural size. Two positive sizes are used
            // as given. Otherwise the single given side sets the scale, with NaN standing for "not
            // specified".
            if (width == 0 || height == 0)
            {
                picture = new Picture(document, data);
            }
            else if (width > 0 && height > 0)
            {
                picture = new Picture(document, data, new Size(width, height));
            }
            else
            {
                picture = new Picture(document, (Stream)data.Stream);

                if (width > 0)
                    picture.Layout.Size = picture.Layout.Size.ScaleWidth(width);

                if (height > 0)
                    picture.Layout.Size = picture.Layout.Size.ScaleHeight(height);
            }

            // min and max constraints apply only when the picture has a size.
            if (!picture.Layout.Size.IsEmpty)
                ScaleImageSize(picture.Layout, style, parent, pageSetup);

            HorizontalAlignment alignment;
            // The align attribute, or float, turns a left or right image into a floating picture
            // anchored to that margin edge, keeping its size.
            if (TryGetHorizontalAlignment(GetAttributeOrProperty("align", "float", style), style, out alignment))
            {
                if (alignment == HorizontalAlignment.Left)
                {
                    picture.Layout = Layout.Floating(
                        new HorizontalPosition(HorizontalPositionType.Left, HorizontalPositionAnchor.Margin),
                        new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph),
                        picture.Layout.Size);
                }
                else if (alignment == HorizontalAlignment.Right)
                {
                    picture.Layout = Layout.Floating(
                        new HorizontalPosition(HorizontalPositionType.Right, HorizontalPositionAnchor.Margin),
                        new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph),
                        picture.Layout.Size);
                }
            }

            // The alt text becomes the picture's description. Without it, the description is null.
            picture.Metadata.Description = style.Element.GetAttributeOrDefault("alt", null);

            UpdateFillAndOutline(picture, style);
            return picture;
        }

        private static double GetParentWidth(Element parent, PageSetup pageSetup)
        {
            double width = 0;
            double subtractWidth = 0;
            double percentageWidth = 1;

            // Walks from the parent outward. Paragraph indents and cell paddings are subtracted,
            // percentage widths multiply together, and the first width in points stops the walk.
            // For example, a paragraph indented 10 points in a cell with 5-point paddings at 50%
            // of a 400-point table gives 400 × 0.5 − 20 = 180.
            foreach (var element in new[] { parent }.Concat(parent.GetParentElements()))
            {
                var paragraph = element as Paragraph;
                if (paragraph != null)
                {
                    subtractWidth += paragraph.ParagraphFormat.LeftIndentation;
                    subtractWidth += paragraph.ParagraphFormat.RightIndentation;
                }
                else
                {
                    var cell = element as TableCell;
                    if (cell != null)
                    {
                        subtractWidth += cell.CellFormat.Padding.Left;
                        subtractWidth += cell.CellFormat.Padding.Right;

                        var preferredWidth = cell.CellFormat.PreferredWidth;
                        if (preferredWidth.Unit == TableWidthUnit.Point)
                        {
                            width = preferredWidth.Value;
                            break;
                        }
                        if (preferredWidth.Unit == TableWidthUnit.Percentage)
                            percentageWidth *= preferredWidth.Value / 100;
                    }
                    else
                    {
                        var table = element as Table;
                        if (table != null)
                        {
                            var preferredWidth = table.TableFormat.PreferredWidth;
                            if (preferredWidth.Unit == TableWidthUnit.Point)
                            {
                                width = preferredWidth.Value;
                                break;
                            }
                            if (preferredWidth.Unit == TableWidthUnit.Percentage)
                                percentageWidth *= preferredWidth.Value / 100;
                        }
                    }
                }
            }

            // When no ancestor has a width in points, the page width minus the margins is used.
            if (width == 0)
                width = pageSetup.PageWidth - pageSetup.PageMargins.Left - pageSetup.PageMargins.Right;

            double result = (width * percentageWidth) - subtractWidth;
            // A non-positive result becomes NaN, which disables percentage sizing in TryGetSize.
            if (result <= 0)
                result = Double.NaN;

            return result;
        }

        private static void ScaleImageSize(Layout layout, HtmlElementStyle style, Element parent, PageSetup pageSetup)
        {
            double parentWidth = GetParentWidth(parent, pageSetup);

            double maxWidth;
            // Missing limits become the extreme doubles, so Math.Min and Math.Max leave the size
            // unchanged on that axis.
            if (!TryGetSize(style.Contains("max-width") ? style["max-width"] : String.Empty, style, out maxWidth, true, parentWidth))
                maxWidth = Double.MaxValue;

            double maxHeight;
            if (!TryGetSize(style.Contains("max-height") ? style["max-height"] : String.Empty, style, out maxHeight, true))
                maxHeight = Double.MaxValue;

            double minWidth;
            if (!TryGetSize(style.Contains("min-width") ? style["min-width"] : String.Empty, style, out minWidth, true, parentWidth))
                minWidth = Double.MinValue;

            double minHeight;
            if (!TryGetSize(style.Contains("min-height") ? style["min-height"] : String.Empty, style, out minHeight, true))
                minHeight = Double.MinValue;

            // Width and then height are clamped through ScaleWidth and ScaleHeight. The two
            // SetWidth calls then clamp the width alone against the same limits.
            layout.Size = layout.Size.ScaleWidth(Math.Max(minWidth, Math.Min(maxWidth, layout.Size.Width)));
            layout.Size = layout.Size.ScaleHeight(Math.Max(minHeight, Math.Min(maxHeight, layout.Size.Height)));

            layout.Size = layout.Size.SetWidth(Math.Min(maxWidth, layout.Size.Width));
            layout.Size = layout.Size.SetWidth(Math.Max(minWidth, layout.Size.Width));
        }

        /// <summary>
        /// Gets the first font family of the specified font-family value.
        /// </summary>
        /// <param name="value">The comma separated list of font families.</param>
        /// <param name="result">When this method returns, contains the first non-empty font family; otherwise null.</param>
        /// <returns><c>true</c> if a font family was found; otherwise <c>false</c>.</returns>
        private static bool TryGetFontFamily(string value, out string result)
        {
            // Returns the first non-empty family after trimming quotes and whitespace: "'My Font',
            // serif" gives My Font. An empty list gives null and false.
            foreach (var family in value.Split(','))
            {
                var trimmed = family.Trim(fontFamilyTrimChars);
                if (trimmed.Length == 0)
                    continue;

                result = trimmed;
                return true;
            }

            result = null;
            return false;
        }

        public static string GetFieldDefaultValue(HtmlElementStyle style)
        {
            // if no value is required let the user know characters can be entered
            return style.Element.GetAttributeOrDefault("placeholder", new string('\u2002', 10));
        }

        public static bool TryCreateFormField(DocumentModel document, HtmlElementStyle style, out Field field)
        {
            // Checkboxes become checkbox fields, and the text-like types, including number and
            // date variants, become text fields. Other types, and elements without a type, create
            // no field.
            switch (style.Element.GetAttributeOrDefault("type", String.Empty).ToLowerInvariant())
            {
                case "checkbox":
                    field = new Field(document, FieldType.FormCheckBox);
                    return true;

                case "text":
                case "date":
                case "datetime-local":
                case "email":
                case "hidden":
                case "month":
                case "number":
                case "password":
                case "range":
                case "tel":
                case "time":
                    field = new Field(document, FieldType.FormText, null, GetFieldDefaultValue(style));
                    return true;

                default:
                    field = null;
                    return false;
            }
        }

        private static void UpdateCheckBoxField(Field field, HtmlElementStyle style)
        {
            var data = (FormCheckBoxData) field.FormData;
            // The box is checked whenever the checked attribute is present, whatever its value.
            data.Value = style.Element.HasAttribute("checked");
        }

        private static void UpdateNumberField(Field field, HtmlElementStyle style)
        {
            var data = (FormTextData) field.FormData;
            data.TextType = FormTextType.Number;
            // Numbers are shown with grouping and two decimals. The value attribute is parsed with
            // the invariant culture and any number style.
            data.ValueFormat = "#,##0.00"; // default number format in the UI
            data.DefaultValue = style.Element.GetAttributeOrDefault("placeholder", null);

            double result;
            if (Double.TryParse(style.Element.GetAttributeOrDefault("value", null), NumberStyles.Any, CultureInfo.InvariantCulture, out result))
                data.Value = result;
        }

        private static void UpdateDateField(Field field, HtmlElementStyle style, string parseFormat,
            string valueFormat, bool isUtc)
        {
            var data = (FormTextData) field.FormData;
            data.TextType = FormTextType.Date;
            data.ValueFormat = valueFormat;
            data.DefaultValue = style.Element.GetAttributeOrDefault("placeholder", null);

            DateTime result;
            // The value attribute is parsed with the exact HTML pattern and shown with a separate
            // display pattern. Values that do not match leave the field without a value.
            if (DateTime.TryParseExact(style.Element.GetAttributeOrDefault("value", null), parseFormat,
                CultureInfo.InvariantCulture, isUtc ? DateTimeStyles.AssumeUniversal : DateTimeStyles.AssumeLocal, out result))
            {
                data.Value = result;
            }
        }

        private static void UpdateTextField(Field field, HtmlElementStyle style)
        {
            var data = (FormTextData) field.FormData;
            data.TextType = FormTextType.RegularText;
            data.DefaultValue = style.Element.GetAttributeOrDefault("placeholder", null);

            // A textarea's value is its inner text, and an input's value is its value attribute.
            // An empty value leaves the field unchanged.
            var value = style.Element.TagName == "textarea"
                            ? style.Element.InnerText
                            : style.Element.GetAttributeOrDefault("value", null);
            if (!String.IsNullOrEmpty(value))
                data.Value = value;
        }

        private static void UpdateHiddenField(Field field, HtmlElementStyle style)
        {
            UpdateTextField(field, style);
            // The field and each run or special character in its result are hidden, so the field
            // shows no text.
            field.CharacterFormat.Hidden = true;

            foreach (var inline in field.ResultInlines)
            {
                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        ((Run) inline).CharacterFormat.Hidden = true;
                        break;

                    case ElementType.SpecialCharacter:
                        ((SpecialCharacter) inline).CharacterFormat.Hidden = true;
                        break;
                }
            }
        }

        private static void UpdateInputField(Field field, HtmlElementStyle style)
        {
            var type = style.Element.GetAttributeOrDefault("type", String.Empty).ToLowerInvariant();
            // Each supported input type is routed to its updater. Any other type, such as radio,
            // throws NotSupportedException.
            switch (type)
            {
                case "checkbox":
                    UpdateCheckBoxField(field, style);
                    return;

                case "date":
                    UpdateDateField(field, style, "yyyy-MM-dd", "yyyy-MM-dd", false);
                    return;

                case "datetime-local":
                    UpdateDateField(field, style, "yyyy-MM-ddTHH:mm", "yyyy-MM-dd HH:mm", false);
                    return;

                case "time":
                    UpdateDateField(field, style, "HH:mm", "HH:mm", false);
                    return;

                case "month":
                    UpdateDateField(field, style, "yyyy-MM", "yyyy-MM", false);
                    return;

                case "number":
                case "range":
                    UpdateNumberField(field, style);
                    return;

                case "hidden":
                    UpdateHiddenField(field, style);
                    return;

                case "email":
                case "password":
                case "tel":
                case "text":
                    UpdateTextField(field, style);
                    return;
            }

            throw new NotSupportedException("Input type '" + type + "' is not supported.");
        }

        public static void UpdateFormField(Field field, HtmlElementStyle style)
        {
            // Character formatting from the style is applied before the type-specific data.
            UpdateCharacterFormat(field.CharacterFormat, style, true, true);

            switch (style.Element.TagName)
            {
                case "input":
                    UpdateInputField(field, style);
                    break;

                case "textarea":
                    UpdateTextField(field, style);
                    break;
            }

            if (style.Element.HasAttribute("disabled"))
                field.FormData.Enabled = false;

            // The field name comes from the name attribute, and falls back to id when name is
            // missing.
            field.FormData.Name = style.Element.GetAttributeOrDefault("name", null);
            if (field.FormData.Name == null)
                field.FormData.Name = style.Element.GetAttributeOrDefault("id", null);
        }

        public static bool TryGetFieldType(string value, out FieldType fieldType)
        {
            try
            {
                // Enum.Parse ignores case. Any exception, for example from an unknown name, gives
                // Unknown and false.
                fieldType = (FieldType) Enum.Parse(typeof(FieldType), value, true);
                return true;
            }
            catch
            {
                fieldType = FieldType.Unknown;
                return false;
            }
        }

        #region Div

        /// <summary>
        /// Applies a CSS style to a div.
        /// </summary>
        /// <param name="div">The div to update.</param>
        /// <param name="style">The style to convert.</param>
        public static void ApplyDivStyle(RalsaLin.Office.Document.Drawing.Group div, HtmlElementStyle style)
        {
            // Width and height default to 0 when absent or unresolvable. Percentages resolve
            // against ancestors that declare the same property.
            double width = 0, height = 0;

            if (style.Contains("width"))
                TryGetLengthPropertyValue(style["width"], style, "width", out width);

            if (style.Contains("height"))
                TryGetLengthPropertyValue(style["height"], style, "height", out height);

            div.Layout.Size = new Size(width, height);
        }



        /// <summary>
        /// Updates the background-image of a div.
        /// </summary>
        /// <param name="div">The div to update.</param>
        /// <param name="style">The style of the div.</param>
        /// <param name="backgroundImageCreator">The creator to use to convert the background-image to a <see cref="Picture"/> element.</param>
        public static void UpdateDivBackgroundImage(RalsaLin.Office.Document.Drawing.Group div, HtmlElementStyle style, Func<string, Picture> backgroundImageCreator)
        {
            // The creator may return null, for example when there is no usable image, and then
            // nothing is added.
            var picture = backgroundImageCreator(style["background-image"]);
            if (picture == null)
                return;

            // A picture without a layout gets an inline one sized to the div.
            if (picture.Layout == null)
                picture.Layout = Layout.Inline(div.Layout.Size);

            div.Add(picture);

            // The size is applied before the position, because clamping the position uses the
            // picture's final size.
            if (style.Contains("background-size"))
                UpdateDivBackgroundSize(style, div, picture);

            if (style.Contains("background-position"))
                UpdateDivBackgroundPosition(div, style, picture);
        }

        private static void UpdateDivBackgroundPosition(RalsaLin.Office.Document.Drawing.Group div, HtmlElementStyle style, Picture background)
        {
            // Exactly two space-separated values are needed. Otherwise the picture sits at the
            // top-left corner.
            string[] items = style["background-position"].Split(' ');

            double maxX = div.Layout.Size.Width - background.Layout.Size.Width;
            double maxY = div.Layout.Size.Height - background.Layout.Size.Height;
            double x = 0, y = 0;

            if (items != null && items.Length == 2)
            {
                string unit;
                // x accepts absolute units or a percentage of the div width. Any other unit keeps
                // the parsed number.
                if (StyleUtility.TryParseUnit(items[0], out x, out unit))
                {
                    LengthUnit lUnit;
                    if (TryGetLengthUnit(unit, out lUnit))
                        x = LengthUnitConverter.Convert(x, lUnit, LengthUnit.Point);
                    else if (unit == "%")
                        x = div.Layout.Size.Width * (x / 100);
                }

                // For y, any non-absolute unit is read as a percentage of the div height.
                if (StyleUtility.TryParseUnit(items[1], out y, out unit))
                {
                    LengthUnit lUnit;
                    if (TryGetLengthUnit(unit, out lUnit))
                        y = LengthUnitConverter.Convert(y, lUnit, LengthUnit.Point);
                    else
                        y = div.Layout.Size.Height * (y / 100);
                }
            }

            // Offsets are limited to the space left after the picture. For example, a 200-point
            // div with a 50-point image has maxX 150, so "80%" (160) becomes 150. There is no
            // lower limit.
            background.Layout = Layout.Floating(new HorizontalPosition(Math.Min(maxX, x), LengthUnit.Point, HorizontalPositionAnchor.TopLeftCorner),
                new VerticalPosition(Math.Min(maxY, y), LengthUnit.Point, VerticalPositionAnchor.TopLeftCorner),
                background.Layout.Size);
        }

        public static void UpdateDivBackgroundSize(HtmlElementStyle style, RalsaLin.Office.Document.Drawing.Group div, Picture background)
        {
            var items = style["background-size"];
            
            switch (items)
            {
                case "cover":
                    // "cover" stretches the picture to the div's full size.
                    background.Layout.Size = div.Layout.Size;
                    break;

                case "contain":
                    if (background.Layout.Size.Width >= background.Layout.Size.Height)
                    {
                        background.Layout.Size = background.Layout.Size.ScaleWidth(div.Layout.Size.Height);
                    }
                    else
                    {
                        background.Layout.Size = background.Layout.Size.ScaleWidth(div.Layout.Size.Width);
                    }
                    break;

                default:
                    // Two explicit values set width and height, using absolute units or
                    // percentages of the div. Otherwise, the picture's size limited to the div is
                    // kept. Either way, the final size never exceeds the div.
                    var split = style["background-size"].Split(' ');
                    string unit;
                    double width = div.Layout.Size.Width;
                    double height = div.Layout.Size.Height;
                    double backgroundWidth = Math.Min(width, background.Layout.Size.Width);
                    double backgroundHeight = Math.Min(height, background.Layout.Size.Height);

                    if (split != null && split.Length == 2)
                    {
                        if (StyleUtility.TryParseUnit(split[0], out backgroundWidth, out unit))
                        {
                            LengthUnit lUnit;
                            if (TryGetLengthUnit(unit, out lUnit))
                                backgroundWidth = LengthUnitConverter.Convert(backgroundWidth, lUnit, LengthUnit.Point);
                            else if (unit == "%")
                                backgroundWidth = width * (backgroundWidth / 100);
                        }

                        if (StyleUtility.TryParseUnit(split[1], out backgroundHeight, out unit))
                        {
                            LengthUnit lUnit;
                            if (TryGetLengthUnit(unit, out lUnit))
                                backgroundHeight = LengthUnitConverter.Convert(backgroundHeight, lUnit, LengthUnit.Point);
                            else
                                backgroundHeight = height * (backgroundHeight / 100);
                        }
                    }

                    background.Layout.Size = new Size(Math.Min(width, backgroundWidth), Math.Min(height, backgroundHeight));
                    break;
            }
        }

        #endregion
    }
}
