/*
 * Rebuilds the entries of a table of contents from headings and TC fields found in the document.
 * UpdateToc takes the tab leader from the current entries, clears them, and creates a builder that
 * parses the TOC switches, picks the range to scan (the whole content or one bookmark's content),
 * and sets up a right-aligned page-number stop at the text width. GenerateTocParagraphs walks that
 * range lazily and decides each element's outline level. It copies the element's text, list number
 * and a PAGEREF page number into new inlines, optionally wraps them in a bookmark hyperlink, and
 * places them in a paragraph styled "toc N". Building an entry also edits the source paragraph or
 * TC field, because a "_Toc" bookmark is added or reused there for the PAGEREF and hyperlink to
 * point at. The bookmark counter, the set of used bookmark names and the tab-stop cache are shared
 * by every entry of one build.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.CustomMarkups;

namespace RalsaLin.Document.Fields
{
    internal sealed class TocBuilder
    {
        /// <summary>
        /// Bookmarks whose names start with this prefix belong to TOC entries: GetBookmarkName
        /// reuses or strips them, and CreateBookmarkName numbers new ones after it, e.g. "_Toc1".
        /// </summary>
        private const string TocBookmarkPrefix = "_Toc";

        private readonly DocumentModel document;
        /// <summary>
        /// Null when the switches name a bookmark that the document does not have;
        /// GenerateTocParagraphs then yields nothing.
        /// </summary>
        private readonly ContentRange tocRange;
        private readonly TocSwitches switches;
        /// <summary>
        /// Right-aligned stop where page numbers line up; it is added to an entry only when the
        /// entry's toc style chain has no non-left stop.
        /// </summary>
        private readonly TabStop tabStop;
        /// <summary>
        /// Computed once so that each list heading's number text can be copied into its entry.
        /// </summary>
        private readonly ListItemCollection listItems;
        /// <summary>
        /// Per toc style, the inherited non-left tab stops filled in by GetTocStyleTabStops, so
        /// each style chain is walked only once per build.
        /// </summary>
        private readonly IDictionary<ParagraphStyle, List<TabStop>> tocStylesTabStops;

        /// <summary>
        /// Bookmark names already given to an entry in this build; a second paragraph carrying the
        /// same name has its copy stripped and gets a new name.
        /// </summary>
        private readonly HashSet<string> tocEntryBookmarks;
        /// <summary>
        /// Next numeric suffix tried for new bookmark names; it only grows, so lower numbers are
        /// not retried during the build.
        /// </summary>
        private int bookmarkCounter = 1;

        private TocBuilder(TableOfEntries toc, TabStopLeader tabLeader)
        {
            var section = toc.Section;
            document = section.Parent;

            switches = new TocSwitches(toc.InstructionText, document.Styles);
            // With no bookmark switch the whole document is scanned; a missing bookmark gives null
            // through the ?. operator.
            tocRange = switches.BookmarkName == null ? document.Content : document.Bookmarks[switches.BookmarkName]?.GetContent(true);

            var pageSetup = section.PageSetup;
            // Example: a page width of 600 with left and right margins of 50 puts the stop at 500.
            tabStop = new TabStop(pageSetup.PageWidth - pageSetup.PageMargins.Left - pageSetup.PageMargins.Right, TabStopAlignment.Right, tabLeader);
            listItems = document.CalculateListItems(false);
            tocStylesTabStops = new Dictionary<ParagraphStyle, List<TabStop>>();

            tocEntryBookmarks = new HashSet<string>();
        }

        /// <summary>
        /// Lazy iterator, so the bookmark edits on source paragraphs and fields happen only while
        /// the caller enumerates the result.
        /// </summary>
        private IEnumerable<Paragraph> GenerateTocParagraphs()
        {
            if (tocRange == null)
                yield break;

            var elementTypes = new List<ElementType>(2);
            // Paragraphs are scanned only when some paragraph-based switch is on, and fields only
            // when a TC level range was given.
            if (switches.UseHeaderParagraphs || switches.UseFormattedParagraphs || switches.UseCustomParagraphs)
                elementTypes.Add(ElementType.Paragraph);

            if (switches.TcOutlineLevelRange != null)
                elementTypes.Add(ElementType.Field);

            foreach (var element in tocRange.GetChildElements(elementTypes.ToArray()))
            {
                OutlineLevel entryOutlineLevel;
                bool hasListTabStop;
                int listNumberCharacterLenght;
                var paragraphInlines = CreateTocParagraphInlines(element, out entryOutlineLevel, out hasListTabStop, out listNumberCharacterLenght);
                // A null result means the element is not an entry: body-text level, a field other
                // than TC, or text that trims to nothing.
                if (paragraphInlines == null)
                    continue;

                yield return CreateTocParagraph(paragraphInlines, entryOutlineLevel, hasListTabStop, listNumberCharacterLenght);
            }
        }

        /// <summary>
        /// Dispatches on the element kind; every path sets both out values, and a null return tells
        /// the caller to skip the element.
        /// </summary>
        private List<Inline> CreateTocParagraphInlines(Element element, out OutlineLevel entryOutlineLevel, out bool hasListTabStop, out int listNumberCharacterLenght)
        {
            listNumberCharacterLenght = 0;
            if (element.ElementType == ElementType.Paragraph)
            {
                var paragraph = (Paragraph)element;
                var listFormat = paragraph.ListFormat;
                var isList = listFormat.IsList;
                // A tab after the list number later makes CreateTocParagraph add a left tab stop
                // just after the number.
                hasListTabStop = isList && listFormat.ListLevelFormat.TrailingCharacter == ListTrailingCharacter.Tab;
                CharacterStyle characterStyleWithOutline;
                entryOutlineLevel = GetEntryOutlineLevel(paragraph, out characterStyleWithOutline);
                if (entryOutlineLevel == OutlineLevel.BodyText)
                    return null;

                return CreateInlinesFromEntry(paragraph, entryOutlineLevel, characterStyleWithOutline, isList, out listNumberCharacterLenght);
            }
            else
            {
                var field = (Field)element;
                hasListTabStop = false;
                // Every field in the range comes through here, so non-TC fields are rejected
                // first.
                if (field.FieldType != FieldType.TC)
                {
                    entryOutlineLevel = OutlineLevel.BodyText;
                    return null;
                }

                TcSwitches tcSwitches;
                entryOutlineLevel = GetEntryOutlineLevel(field, out tcSwitches);
                if (entryOutlineLevel == OutlineLevel.BodyText)
                    return null;

                return CreateInlinesFromEntry(field, tcSwitches);
            }
        }

        /// <summary>
        /// Resolves the level in this order: the custom style map (only when formatted paragraphs
        /// are off), the paragraph style's level, a run's linked character style, then the
        /// paragraph's own level. The result must fall inside ParagraphOutlineLevelRange; for a
        /// range of 1 to 3, a style at level 2 gives level 2 and one at level 4 gives body text.
        /// </summary>
        private OutlineLevel GetEntryOutlineLevel(Paragraph para, out CharacterStyle characterStyleWithOutline)
        {
            characterStyleWithOutline = null;

            OutlineLevel entryOutlineLevel = OutlineLevel.BodyText;
            var hasParagraphStyle = para.ParagraphFormat.Style != null;
            if (switches.UseCustomParagraphs &&
                hasParagraphStyle &&
                !switches.UseFormattedParagraphs &&
                switches.CustomStyles.TryGetValue(para.ParagraphFormat.Style, out entryOutlineLevel))
            {
                return entryOutlineLevel;
            }

            if (switches.UseHeaderParagraphs)
            {
                if (hasParagraphStyle)
                    entryOutlineLevel = para.ParagraphFormat.Style.ParagraphFormat.OutlineLevel;

                // With no heading level from the paragraph style, the first run whose character
                // style links to a paragraph style with a level decides the level. That style is
                // returned so that CreateTextContent keeps only the runs in it.
                if (entryOutlineLevel == OutlineLevel.BodyText)
                {
                    var styles = para.Document.Styles;
                    foreach (var inline in para.Inlines)
                    {
                        if (inline.ElementType == ElementType.Run)
                        {
                            // Linked character styles inherit the outline level of their
                            // linked paragraph styles.
                            var charStyle = ((Run)inline).CharacterFormat.Style;
                            entryOutlineLevel = GetEntryOutlineLevelFromCharacterStyle(charStyle, styles);
                            if (entryOutlineLevel != OutlineLevel.BodyText)
                            {
                                characterStyleWithOutline = charStyle;
                                break;
                            }
                        }
                    }
                }
            }

            // The paragraph's own outline level is used only as a last resort, when nothing
            // earlier produced a level.
            if (switches.UseFormattedParagraphs && entryOutlineLevel == OutlineLevel.BodyText)
                entryOutlineLevel = para.ParagraphFormat.OutlineLevel;

            if (entryOutlineLevel >= switches.ParagraphOutlineLevelRange.Min && entryOutlineLevel <= switches.ParagraphOutlineLevelRange.Max)
                return entryOutlineLevel;

            return OutlineLevel.BodyText;
        }

        /// <summary>
        /// Returns body text for a null style, a style with no link, or a link that does not
        /// resolve to a paragraph style.
        /// </summary>
        private static OutlineLevel GetEntryOutlineLevelFromCharacterStyle(CharacterStyle charStyle, StyleCollection styles)
        {
            if (charStyle != null && charStyle.Link != null)
            {
                var paraStyle = styles.FindStyleById(charStyle.Link) as ParagraphStyle;
                if (paraStyle != null)
                    return paraStyle.ParagraphFormat.OutlineLevel;
            }

            return OutlineLevel.BodyText;
        }

        /// <summary>
        /// TcOutlineLevelRange is non-null here, because fields are scanned only when it is set. A
        /// TC field counts only when it has text and its identifier equals the TOC's identifier.
        /// </summary>
        private OutlineLevel GetEntryOutlineLevel(Field tc, out TcSwitches tcSwitches)
        {
            tcSwitches = new TcSwitches(tc.GetInstructionText());
            if (string.IsNullOrEmpty(tcSwitches.Text) ||
                tcSwitches.UniqueIdentifier != switches.TcUniqueIdentifier)
            {
                return OutlineLevel.BodyText;
            }

            if (tcSwitches.OutlineLevel >= switches.TcOutlineLevelRange.Min && tcSwitches.OutlineLevel <= switches.TcOutlineLevelRange.Max)
                return tcSwitches.OutlineLevel;

            return OutlineLevel.BodyText;
        }

        /// <summary>
        /// The source paragraph is changed here: extra "_Toc" markers may be removed, or a new
        /// bookmark may be wrapped around its text.
        /// </summary>
        private string GetOrCreateEntryBookmark(Paragraph paragraph)
        {
            var inlines = paragraph.Inlines;
            var bookmarkName = GetBookmarkName(inlines);
            if (string.IsNullOrEmpty(bookmarkName))
            {
                bookmarkName = CreateBookmarkName();
                InsertBookmark(inlines, bookmarkName);
            }

            tocEntryBookmarks.Add(bookmarkName);
            return bookmarkName;
        }

        /// <summary>
        /// Keeps the first "_Toc" start not yet used by another entry and removes every other
        /// "_Toc" start and end; i-- rechecks the index after a removal. Example: with _Toc5
        /// already used and starts _Toc5 and _Toc7 present, the _Toc5 markers are removed and _Toc7
        /// is returned.
        /// </summary>
        private string GetBookmarkName(InlineCollection inlines)
        {
            string firstBookmarkName = null;
            for (var i = 0; i < inlines.Count; i++)
            {
                var inline = inlines[i];
                if (inline.ElementType == ElementType.BookmarkStart)
                {
                    var bookmarkName = ((BookmarkStart)inline).Name;
                    if (bookmarkName.StartsWith(TocBookmarkPrefix, StringComparison.Ordinal))
                    {
                        if (string.IsNullOrEmpty(firstBookmarkName) && !tocEntryBookmarks.Contains(bookmarkName))
                        {
                            firstBookmarkName = bookmarkName;
                        }
                        else
                        {
                            inlines.RemoveAt(i--);
                        }
                    }
                }
                else if (inline.ElementType == ElementType.BookmarkEnd)
                {
                    var bookmarkName = ((BookmarkEnd)inline).Name;
                    if (bookmarkName.StartsWith(TocBookmarkPrefix, StringComparison.Ordinal) && bookmarkName != firstBookmarkName)
                        inlines.RemoveAt(i--);
                }
            }

            return firstBookmarkName;
        }

        /// <summary>
        /// Example: with _Toc1 and _Toc2 present and the counter at 1, this returns _Toc3 and
        /// leaves the counter at 3.
        /// </summary>
        private string CreateBookmarkName()
        {
            var bookmarkName = TocBookmarkPrefix + bookmarkCounter;
            while (document.Bookmarks[bookmarkName] != null)
                bookmarkName = TocBookmarkPrefix + ++bookmarkCounter;

            return bookmarkName;
        }

        /// <summary>
        /// The start goes after any leading special characters and the end before any trailing
        /// ones, so the bookmark covers the text. Example: [Tab, Run, LineBreak] becomes [Tab,
        /// Start, Run, End, LineBreak].
        /// </summary>
        private void InsertBookmark(InlineCollection inlines, string bookmarkName)
        {
            var i = 0;
            for (; i < inlines.Count; i++)
            {
                if (inlines[i].ElementType != ElementType.SpecialCharacter)
                    break;
            }

            inlines.Insert(i, new BookmarkStart(document, bookmarkName));

            var j = inlines.Count - 1;
            for (; j > i; j--)
            {
                if (inlines[j].ElementType != ElementType.SpecialCharacter)
                    break;
            }

            // When j is still the last index there are no trailing special characters, so the end
            // is appended.
            if (j == inlines.Count - 1)
            {
                inlines.Add(new BookmarkEnd(document, bookmarkName));
            }
            else
            {
                inlines.Insert(j + 1, new BookmarkEnd(document, bookmarkName));
            }
        }

        private string GetOrCreateEntryBookmark(Field field)
        {
            // A reusable bookmark needs at least a start, some text and an end. The start must be
            // at instruction inline 0 or 1, and a matching end must come later.
            if (field.InstructionInlines.Count >= 3)
            {
                var bookmarkName = field.InstructionInlines[0].ElementType == ElementType.BookmarkStart ? field.InstructionInlines.Cast<BookmarkStart>(0).Name : null;
                if (bookmarkName == null)
                    bookmarkName = field.InstructionInlines[1].ElementType == ElementType.BookmarkStart ? field.InstructionInlines.Cast<BookmarkStart>(1).Name : null;

                if (bookmarkName != null)
                {
                    for (var i = 2; i < field.InstructionInlines.Count; i++)
                    {
                        if (field.InstructionInlines[i].ElementType == ElementType.BookmarkEnd &&
                            bookmarkName == field.InstructionInlines.Cast<BookmarkEnd>(i).Name)
                        {
                            return bookmarkName;
                        }
                    }
                }
            }

            var newBookmarkName = CreateBookmarkName();
            // For a new bookmark, a leading run is split so that the bookmark encloses only the
            // entry text and not the switches that follow it.
            if (field.InstructionInlines[0].ElementType == ElementType.Run)
            {
                var run = (Run)field.InstructionInlines[0];
                run.Text = run.Text.Trim();

                int index;
                // Quoted text, e.g. `"Intro" \l 2` with the closing quote at 6, becomes `"`,
                // Start, `Intro`, End, `" \l 2`.
                if (run.Text[0] == '"' && (index = run.Text.IndexOf('"', 1)) != -1)
                {
                    field.InstructionInlines.Insert(0, new Run(document, "\""));
                    field.InstructionInlines.Insert(1, new BookmarkStart(document, newBookmarkName));
                    field.InstructionInlines.Add(new BookmarkEnd(document, newBookmarkName));
                    field.InstructionInlines.Add(new Run(document, run.Text.Substring(index, run.Text.Length - index)));
                    run.Text = run.Text.Substring(1, index - 1);
                    return newBookmarkName;
                }

                // Unquoted text, e.g. `Intro \l 2` with the first space at 5, becomes Start,
                // `Intro`, End, ` \l 2`.
                if (run.Text[0] != '\\' && (index = run.Text.IndexOf(' ', 1)) != -1)
                {
                    field.InstructionInlines.Insert(0, new BookmarkStart(document, newBookmarkName));
                    field.InstructionInlines.Add(new BookmarkEnd(document, newBookmarkName));
                    field.InstructionInlines.Add(new Run(document, run.Text.Substring(index, run.Text.Length - index)));
                    run.Text = run.Text.Substring(0, index);
                    return newBookmarkName;
                }
            }

            // When neither split applies, the bookmark wraps the whole instruction.
            field.InstructionInlines.Insert(0, new BookmarkStart(document, newBookmarkName));
            field.InstructionInlines.Add(new BookmarkEnd(document, newBookmarkName));
            return newBookmarkName;
        }

        /// <summary>
        /// Builds a heading entry: the copied text is trimmed and an empty result drops the entry.
        /// The list number is then put in front, and a bookmark, an optional page number and an
        /// optional hyperlink follow.
        /// </summary>
        private List<Inline> CreateInlinesFromEntry(Paragraph paragraph, OutlineLevel paragraphOutlineLevel, CharacterStyle characterStyleWithOutline, bool isList, out int listNumberCharacterLenght)
        {
            var paragraphInlines = new List<Inline>();
            listNumberCharacterLenght = 0;
            paragraphInlines.AddRange(CreateTextContent(paragraph.Inlines, characterStyleWithOutline));
            TrimTextContent(paragraphInlines);
            if (paragraphInlines.Count == 0)
                return null;

            if (isList)
            {
                var listItem = listItems.GetListItem(paragraph);
                var index = 0;
                foreach (var inline in listItem.Inlines)
                {
                    Inline inlineClone;
                    if (inline.ElementType == ElementType.Run)
                    {
                        inlineClone = CreateText((Run)inline);
                    }
                    else
                    {
                        inlineClone = inline.Clone(true);
                    }
                    // Number inlines are inserted at increasing indexes, so they keep their order
                    // ahead of the heading text.
                    paragraphInlines.Insert(index++, inlineClone);
                }

                // Example: a list number "1.2\t" gives a length of 3, which is used to place the
                // tab stop after the number.
                listNumberCharacterLenght = listItem.ToString().TrimEnd('\t').Length;
            }

            var bookmarkName = GetOrCreateEntryBookmark(paragraph);
            if (HasPageNumber(paragraphOutlineLevel, switches.OmitPageNumbers))
                paragraphInlines.AddRange(CreatePageNumber(bookmarkName));

            if (!switches.UseHyperlinks)
                return paragraphInlines;

            // With hyperlinks, the whole entry, page number included, becomes one link to the
            // bookmark.
            return new List<Inline> { new Hyperlink(document, bookmarkName, paragraphInlines) { IsBookmarkLink = true } };
        }

        /// <summary>
        /// A TC entry uses the text from the TC switches, not any result text, and its own omit
        /// switch can drop the page number as well as the TOC's range.
        /// </summary>
        private List<Inline> CreateInlinesFromEntry(Field tcField, TcSwitches tcSwitches)
        {
            var paragraphInlines = new List<Inline>();
            var bookmarkName = GetOrCreateEntryBookmark(tcField);
            paragraphInlines.Add(new Run(document, tcSwitches.Text));
            if (!tcSwitches.OmitPageNumber && HasPageNumber(tcSwitches.OutlineLevel, switches.OmitPageNumbers))
                paragraphInlines.AddRange(CreatePageNumber(bookmarkName));

            if (!switches.UseHyperlinks)
                return paragraphInlines;

            return new List<Inline> { new Hyperlink(document, bookmarkName, paragraphInlines) { IsBookmarkLink = true } };
        }

        /// <summary>
        /// Recursively flattens inlines into entry content. Markers are dropped, and breaks and
        /// tabs become spaces. It descends into field results, hyperlink display text and content
        /// control groups. Only inline shapes are kept, and element types not listed here are left
        /// out.
        /// </summary>
        private IEnumerable<Inline> CreateTextContent(InlineCollection inlines, CharacterStyle characterStyleWithOutline)
        {
            foreach (var inline in inlines)
            {
                switch (inline.ElementType)
                {
                    case ElementType.AutomaticPageNumber:
                    case ElementType.AutomaticParagraphNumber:
                    case ElementType.InlineContentControlCheckBox:
                    case ElementType.InlineContentControlCheckBoxSymbol:
                    case ElementType.InlineContentControlComboBox:
                    case ElementType.InlineContentControlDatePicker:
                    case ElementType.InlineContentControlDropDownList:
                    case ElementType.InlineContentControlPlainText:
                    case ElementType.InlineContentControlRichText:
                    case ElementType.SmartTagEnd:
                    case ElementType.SmartTagStart:
                    case ElementType.Xref:
                        yield return inline.Clone(true);
                        break;
                    case ElementType.BookmarkEnd:
                    case ElementType.BookmarkStart:
                    case ElementType.CommentRangeEnd:
                    case ElementType.CommentRangeStart:
                    case ElementType.FootnoteReference:
                    case ElementType.PreservedBookmarkStart:
                    case ElementType.XrefBookmarkEnd:
                    case ElementType.XrefBookmarkStart:
                        // Markers are left out of the entry, so a heading's bookmarks, notes and comments
                        // are not repeated in the table.
                        break;
                    case ElementType.PageBreak:
                        yield return new Run(inline.Document, " ");
                        break;
                    // Special characters other than tab, line break and carriage return are
                    // dropped.
                    case ElementType.SpecialCharacter:
                        var specialChar = (SpecialCharacter)inline;
                        switch (specialChar.CharacterType)
                        {
                            case SpecialCharacterType.Tab:
                            case SpecialCharacterType.LineBreak:
                            case SpecialCharacterType.CarriageReturn:
                                yield return new Run(inline.Document, " ");
                                break;
                        }
                        break;
                    case ElementType.Run:
                        var run = (Run)inline;
                        // Hidden runs are skipped; when a linked character style set the level,
                        // runs in any other style are skipped too. The continue moves on to the
                        // next inline.
                        if (run.CharacterFormat.Hidden || (characterStyleWithOutline != null && run.CharacterFormat.Style != characterStyleWithOutline))
                            continue;

                        yield return CreateText(run);
                        break;
                    case ElementType.Field:
                    case ElementType.Hyperlink:
                        var field = inline as Field;
                        if (field != null)
                        {
                            // Nested TC fields are skipped, since each of them is read as an entry
                            // of its own.
                            if (field.FieldType == FieldType.TC)
                                continue;

                            foreach (var fieldInline in CreateTextContent(field.GetResultInlines(listItems), characterStyleWithOutline))
                                yield return fieldInline;
                        }
                        else
                        {
                            foreach (var fieldInline in CreateTextContent(((Hyperlink)inline).DisplayInlines, characterStyleWithOutline))
                                yield return fieldInline;
                        }
                        break;
                    case ElementType.InlineContentControlGroup:
                        var group = inline as InlineContentControl;
                        if (group != null)
                        {
                            foreach (var controlInline in CreateTextContent(group.Inlines, characterStyleWithOutline))
                                yield return controlInline;
                        }
                        break;
                    case ElementType.Shape:
                        var shape = (Shape)inline;
                        if (!shape.Layout.IsFloating)
                            yield return shape.Clone(true);
                        break;
                }
            }
        }

        /// <summary>
        /// Trims only the first and last runs, once each. Example: [" ", "Intro "] loses its first
        /// run, and the last becomes "Intro"; a run after a removed first run is not trimmed.
        /// </summary>
        private static void TrimTextContent(List<Inline> inlines)
        {
            Inline inline = null;
            if (inlines.Count > 0)
            {
                inline = inlines[0];
                if (inline.ElementType == ElementType.Run && inline.Content.ToString().StartsWith(" ", StringComparison.Ordinal))
                {
                    var run = (Run)inline;
                    run.Text = run.Text.TrimStart();
                    if (string.IsNullOrEmpty(run.Text))
                        inlines.RemoveAt(0);
                }
            }

            if (inlines.Count > 0)
            {
                inline = inlines[inlines.Count - 1];
                if (inline.ElementType == ElementType.Run && inline.Content.ToString().EndsWith(" ", StringComparison.Ordinal))
                {
                    var run = (Run)inline;
                    run.Text = run.Text.TrimEnd();
                    if (string.IsNullOrEmpty(run.Text))
                        inlines.RemoveAt(inlines.Count - 1);
                }
            }
        }

        /// <summary>
        /// Copies the text into a fresh run and carries over only the properties CheckFormat
        /// reports as set apart from the paragraph style, so everything else comes from the toc
        /// style.
        /// </summary>
        private Run CreateText(Run run)
        {
            var output = new Run(run.Document, run.Text);
            var outputCharFormat = output.CharacterFormat;
            var runCharFormat = run.CharacterFormat;

            // Color and underline are not copied when entries become hyperlinks.
            if (!switches.UseHyperlinks)
            {
                if (CheckFormat(run, data => data.FontColor))
                    outputCharFormat.FontColor = runCharFormat.FontColor;

                if (CheckFormat(run, data => data.UnderlineStyle))
                    outputCharFormat.UnderlineStyle = runCharFormat.UnderlineStyle;

                if (CheckFormat(run, data => data.UnderlineColor))
                    outputCharFormat.UnderlineColor = runCharFormat.UnderlineColor;
            }

            if (CheckFormat(run, data => data.AllCaps))
                outputCharFormat.AllCaps = runCharFormat.AllCaps;

            // Shading data decides whether the background color is copied.
            if (CheckFormat(run, data => data.Shading))
                outputCharFormat.BackgroundColor = runCharFormat.BackgroundColor;

            if (CheckFormat(run, data => data.Bold))
                outputCharFormat.Bold = runCharFormat.Bold;

            if (CheckFormat(run, data => data.Border))
                outputCharFormat.Border = runCharFormat.Border;

            if (CheckFormat(run, data => data.DoubleStrikethrough))
                outputCharFormat.DoubleStrikethrough = runCharFormat.DoubleStrikethrough;

            if (CheckFormat(run, data => data.Fonts?.FontName))
                outputCharFormat.FontName = runCharFormat.FontName;

            if (CheckFormat(run, data => data.HighlightColor))
                outputCharFormat.HighlightColor = runCharFormat.HighlightColor;

            if (CheckFormat(run, data => data.Italic))
                outputCharFormat.Italic = runCharFormat.Italic;

            if (CheckFormat(run, data => data.Kerning))
                outputCharFormat.Kerning = runCharFormat.Kerning;

            if (CheckFormat(run, data => data.Language))
                outputCharFormat.Language = runCharFormat.Language;

            if (CheckFormat(run, data => data.Position))
                outputCharFormat.Position = runCharFormat.Position;

            if (CheckFormat(run, data => data.RightToLeft))
                outputCharFormat.RightToLeft = runCharFormat.RightToLeft;

            if (CheckFormat(run, data => data.Scaling))
                outputCharFormat.Scaling = runCharFormat.Scaling;

            if (CheckFormat(run, data => data.SmallCaps))
                outputCharFormat.SmallCaps = runCharFormat.SmallCaps;

            if (CheckFormat(run, data => data.Spacing))
                outputCharFormat.Spacing = runCharFormat.Spacing;

            if (CheckFormat(run, data => data.Strikethrough))
                outputCharFormat.Strikethrough = runCharFormat.Strikethrough;

            if (CheckFormat(run, data => data.Subscript))
                outputCharFormat.Subscript = runCharFormat.Subscript;

            if (CheckFormat(run, data => data.Superscript))
                outputCharFormat.Superscript = runCharFormat.Superscript;

            return output;
        }

        /// <summary>
        /// A direct value counts only if it differs from the first value found up the paragraph
        /// style chain, with strings compared case-insensitively. Without a direct value, a
        /// non-default character style in the chain that sets it counts. Example: direct bold under
        /// a bold heading style is not copied.
        /// </summary>
        private static bool CheckFormat(Run run, Func<CharacterFormatData, object> getValue)
        {
            var runCharFormatData = run.GetCharacterFormatData();
            var runValue = getValue(runCharFormatData);
            var changed = runValue != null;

            // Checking also the style of the paragraph containing the current run
            if (changed && run.Parent.ElementType == ElementType.Paragraph)
            {
                var paraStyle = ((Paragraph)run.Parent).ParagraphFormat.Style;
                // Walks the base styles until one sets the property; default styles stop the walk.
                while (changed && paraStyle != null && !paraStyle.Default)
                {
                    var value = getValue(paraStyle.GetCharacterFormatData());
                    paraStyle = paraStyle.BaseStyle;
                    if (value != null)
                    {
                        changed = runValue is string
                            ? !runValue.ToString().Equals(value.ToString(), StringComparison.OrdinalIgnoreCase)
                            : !runValue.Equals(value);

                        break;
                    }
                }
            }

            var charStyle = runCharFormatData.Style;
            // Character styles linked to an outline paragraph style stop this walk, so heading
            // formatting reached through a linked style is not copied.
            while (!changed && charStyle != null && !charStyle.Default && GetEntryOutlineLevelFromCharacterStyle(charStyle, run.Document.Styles) == OutlineLevel.BodyText)
            {
                changed = getValue(charStyle.GetCharacterFormatData()) != null;
                charStyle = charStyle.BaseStyle;
            }

            return changed;
        }

        /// <summary>
        /// A null range keeps every page number. Example: with an omit range of 2 to 3, level 1
        /// keeps its number and level 2 loses it.
        /// </summary>
        private static bool HasPageNumber(OutlineLevel entryOutlineLevel, OutlineLevelRange tocOmitPageNumbers)
        {
            return tocOmitPageNumbers == null || entryOutlineLevel < tocOmitPageNumbers.Min || entryOutlineLevel > tocOmitPageNumbers.Max;
        }

        /// <summary>
        /// The separator is the custom string from the switches or a tab that reaches the right
        /// stop. It is followed by a PAGEREF field with \h to the entry bookmark, whose result text
        /// starts as "1".
        /// </summary>
        private IEnumerable<Inline> CreatePageNumber(string bookmarkName)
        {
            var temp = switches.LeftAlignSeparator;
            if (!string.IsNullOrEmpty(temp))
                yield return new Run(document, temp);
            else
                yield return new SpecialCharacter(document, SpecialCharacterType.Tab);

            yield return new Field(document, FieldType.PageRef, bookmarkName + " \\h", new Inline[] { new Run(document, "1") });
        }

        private Paragraph CreateTocParagraph(IEnumerable<Inline> paragraphInlines, OutlineLevel entryOutlineLevel, bool hasListTabStop, int listNumberCharacterLenght)
        {
            var tocPara = new Paragraph(document, paragraphInlines);
            var tocParaFormat = tocPara.ParagraphFormat;
            // The style must be set before the list tab stop is computed, because that calculation
            // reads the font size of the paragraph's style.
            var tocParaStyle = GetOrCreateTocStyle(entryOutlineLevel);
            tocParaFormat.Style = tocParaStyle;

            var ownTabStops = GetTocStyleTabStops(tocParaStyle);
            if (hasListTabStop)
            {
                var tabStopPosition = CalculateListEntryTabStopPosition(tocPara, listNumberCharacterLenght);
                // The list stop is added only when it lies beyond the special indentation and no
                // style stop falls strictly between it and the right stop's position minus it.
                if (tocParaFormat.SpecialIndentationInternal < tabStopPosition && !ownTabStops.Any(ts => ts.Position > tabStopPosition && ts.Position < (tabStop.Position - tabStopPosition)))
                    tocParaFormat.Tabs.Add(new TabStop(tabStopPosition, TabStopAlignment.Left));
            }

            // The page-number stop is added only when the style chain supplies no non-left stop.
            if (ownTabStops.Count == 0)
                tocParaFormat.Tabs.Add(tabStop);

            return tocPara;
        }

        /// <summary>
        /// An existing style named "toc N" is matched case-insensitively; `as` yields null if that
        /// name belongs to a non-paragraph style. A new style indents 11 per level after the first,
        /// so "toc 3" gets 22, with a space after of 5 and Normal as its base.
        /// </summary>
        private ParagraphStyle GetOrCreateTocStyle(OutlineLevel outlineLevel)
        {
            int level = (int)outlineLevel;
            var name = "toc " + level;
            foreach (var style in document.Styles)
            {
                if (style.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
                    return style as ParagraphStyle;
            }

            var tocStyle = new ParagraphStyle(name);
            var tocParaFormat = tocStyle.ParagraphFormat;
            tocParaFormat.SpaceAfter = 5;
            tocParaFormat.LeftIndentationInternal = 11 * (level - 1);
            tocStyle.BaseStyle = (ParagraphStyle)document.Styles.GetOrAdd(StyleTemplateType.Normal);
            document.Styles.Add(tocStyle);
            return tocStyle;
        }

        /// <summary>
        /// The style's own stops come first, and base-style stops are added only at positions not
        /// yet taken, so the nearer style wins. Left-aligned stops are then dropped.
        /// </summary>
        private List<TabStop> GetTocStyleTabStops(ParagraphStyle tocStyle)
        {
            List<TabStop> tabStops;
            if (!tocStylesTabStops.TryGetValue(tocStyle, out tabStops))
            {
                tabStops = new List<TabStop>();
                foreach (var tabStop in tocStyle.ParagraphFormat.Tabs)
                    tabStops.Add(tabStop);

                ParagraphStyle baseStyle = tocStyle;
                while ((baseStyle = baseStyle.BaseStyle) != null)
                {
                    foreach (var baseTabStop in baseStyle.ParagraphFormat.Tabs)
                    {
                        if (tabStops.All(ts => ts.Position != baseTabStop.Position))
                            tabStops.Add(baseTabStop);
                    }
                }

                tabStops = new List<TabStop>(tabStops.Where(ts => ts.Alignment != TabStopAlignment.Left));
                tocStylesTabStops.Add(tocStyle, tabStops);
            }

            return tabStops;
        }

        /// <summary>
        /// Counts steps of 11 from the left indentation. Example: a number of length 3 gives 2
        /// character steps; at size 12 that yields indent + 33, and at size 20 it adds ceil(6/6) =
        /// 1 step, giving indent + 44.
        /// </summary>
        private static double CalculateListEntryTabStopPosition(Paragraph paragraph, int listNumberCharacterLenght)
        {
            var characterSteps = (int)Math.Ceiling(listNumberCharacterLenght / 2.0);
            var tabStopSteps = characterSteps + CalculateFontSteps(characterSteps, paragraph.ParagraphFormat.Style.CharacterFormat.Size);
            return paragraph.ParagraphFormat.LeftIndentationInternal + (tabStopSteps + 1) * 11;
        }

        /// <summary>
        /// Sizes up to 14 add nothing; larger sizes add ceil((size - 14) / step), and the step
        /// shrinks as the number grows. Example: size 16 with 1 character step gives ceil(2/13) =
        /// 1.
        /// </summary>
        private static double CalculateFontSteps(int characterSteps, double fontSize)
        {
            if (fontSize <= 14)
                return 0;

            double step;
            switch (characterSteps)
            {
                case 1: //1 character;
                    step = 13;
                    break;
                case 2: //2 characters;
                    step = 6;
                    break;
                case 3: //3 characters;
                    step = 4;
                    break;
                case 4: //4 characters;
                    step = 3;
                    break;
                case 5: //5 characters;
                    step = 2;
                    break;
                default: //6 or more characters.
                    step = 1;
                    break;
            }

            return Math.Ceiling((fontSize - 14) / step);
        }

        public static void UpdateToc(TableOfEntries toc)
        {
            // The leader must be read before Clear, because it comes from the entries being
            // replaced.
            var tabLeader = GetTabLeader(toc);
            toc.Entries.Clear();
            // A new builder for each update starts with an empty bookmark set and an empty
            // tab-stop cache.
            var tocBuilder = new TocBuilder(toc, tabLeader);
            foreach (var paragraph in tocBuilder.GenerateTocParagraphs())
                toc.Entries.Add(paragraph);
        }

        /// <summary>
        /// The first TOC paragraph with tabs, either its own or its style's when it has none, gives
        /// the leader of its last tab; with none at all the leader is Dot.
        /// </summary>
        private static TabStopLeader GetTabLeader(TableOfEntries toc)
        {
            foreach (Paragraph paragraph in toc.GetChildElements(true, ElementType.Paragraph))
            {
                var tabs = paragraph.ParagraphFormat.Tabs;
                if (tabs.Count == 0 && paragraph.ParagraphFormat.Style != null)
                    tabs = paragraph.ParagraphFormat.Style.ParagraphFormat.Tabs;

                if (tabs.Count > 0)
                {
                    var tabStop = tabs[tabs.Count - 1];
                    return tabStop.Leader;
                }
            }

            return TabStopLeader.Dot;
        }
    }
}
