/*
 * Converts a parsed HTML tree into document-model content: paragraphs, runs, tables, lists,
 * hyperlinks, bookmarks, form fields, shapes, and an optional header and footer. ReadBody walks
 * the body's nodes, ReadElement dispatches on tag name, and most readers recurse through
 * ReadNodes. A stack of HtmlReaderContext objects tracks where content goes: a context with Blocks
 * receives paragraphs and tables, one with Inlines receives runs, and one with Table receives
 * rows. Readers push contexts, remember the stack depth beforehand, and restore it with
 * CloseContexts. Load builds a full one-section DocumentModel, while ReadBlocks returns a loose
 * block list formatted with caller-supplied defaults.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Text;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Html;
using RalsaLin.Office.Html.Internal;
using RalsaLin.Office.Html.Style;

namespace RalsaLin.Office.Document.Html
{
    /// <summary>
    /// Each public entry point creates a new instance, and its fields hold the state of that one
    /// read: the context stack, paragraph counter, flags and default formats.
    /// </summary>
    internal sealed class HtmlReader
    {
        #region Fields

        /// <summary>
        /// Text written over part of a text node while trial mode is active; see ReadText.
        /// </summary>
        private const string trialMessage = "TRIAL";

        /// <summary>
        /// Number of paragraphs that may still be created before ComponentInfo.OnLimitReached is
        /// consulted. AddInlineContext decrements it, and the entry points initialise it.
        /// </summary>
        private int paragraphCounter;
        /// <summary>
        /// Stays null until StartTrial runs. A non-null value is what switches ReadText into trial
        /// text mode.
        /// </summary>
        private Random randomGenerator;

        /// <summary>
        /// Set when a block-level element is read: a block, list item, table part, or div built as
        /// a group. ReadBlocks reports it through its out parameter.
        /// </summary>
        private bool hasBlocks;
        /// <summary>
        /// The header and footer flags let each of them be created once. ReadBlocks starts both as
        /// true, so header and footer elements are read as ordinary blocks there.
        /// </summary>
        private bool headerFound;
        private bool footerFound;
        /// <summary>
        /// True while an anchor is being read, so that an anchor nested inside it is read as plain
        /// content rather than as a nested hyperlink.
        /// </summary>
        private bool isHyperlink;

        private DocumentModel document;
        private HtmlDocument html;
        /// <summary>
        /// Stack of insertion targets, with the current one on top. The bottom context always
        /// accepts blocks and is pushed by the entry point.
        /// </summary>
        private Stack<HtmlReaderContext> contexts;

        /// <summary>
        /// Created lazily by the Pictures property; do not read it directly.
        /// </summary>
        private HtmlPicturesReader pictures;

        /// <summary>
        /// Passed to UpdateParagraphFormat. It is allocated in ReadBody only when a section is
        /// read, so it stays null in ReadBlocks mode.
        /// </summary>
        private BitArray handledHeadingStyles;
        /// <summary>
        /// Style most recently applied to a newly created paragraph. ReadBlock skips
        /// ApplyBlockStyle when the block's style is this one, because that paragraph already
        /// received it.
        /// </summary>
        private HtmlElementStyle lastParagraphStyle;

        /// <summary>
        /// The three default formats come from ReadBlocks and stay null in Load mode. A null value
        /// is passed on as a flag to the style utilities and selects the document's own defaults
        /// instead.
        /// </summary>
        private CharacterFormat defaultCharacterFormat;
        private ParagraphFormat defaultParagraphFormat;
        private CharacterFormat defaultCharacterFormatForParagraphMark;
        /// <summary>
        /// Used when sizing images. It comes from the new section in Load mode and from
        /// DefaultFormats in ReadBlocks mode.
        /// </summary>
        private PageSetup pageSetup;

        #endregion

        #region Properties

        /// <summary>
        /// Reads html.ResourceResolver on first use, so html must already be assigned; both entry
        /// points assign it before reading the body.
        /// </summary>
        private HtmlPicturesReader Pictures
        {
            get
            {
                if (pictures == null)
                {
                    pictures = new HtmlPicturesReader(html.ResourceResolver);
                }

                return pictures;
            }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Private: instances come only from the static Load and ReadBlocks methods.
        /// </summary>
        private HtmlReader()
        {

        }

        #endregion

        #region Methods

        /// <summary>
        /// Calling it repeatedly keeps the first generator.
        /// </summary>
        private void StartTrial()
        {
            if (randomGenerator == null)
            {
                randomGenerator = new Random();
            }
        }

        /// <summary>
        /// Trims trailing whitespace in place and returns true when nothing is left, so the caller
        /// can drop the run.
        /// </summary>
        private static bool TrimInline(Run item)
        {
            item.Text = item.Text.TrimEnd(HtmlUtility.WhitespaceChars);
            return item.Text.Length == 0;
        }

        /// <summary>
        /// Strips trailing whitespace from a context being closed, which must hold at least one
        /// inline. In trimmable mode it walks backwards: tabs and runs that trim to empty are
        /// removed and the walk continues. A run with text left stops the walk. A line break or
        /// carriage return is removed and stops the walk, and any other inline stops it. For
        /// example, [Run "Hi ", LineBreak] loses the break and keeps "Hi " untrimmed. In pre mode
        /// only one trailing line break or carriage return is dropped.
        /// </summary>
        private static void TrimContext(HtmlReaderContext context)
        {
            if (context.Trimmable)
            {
                for (int i = context.Inlines.Count - 1; i >= 0; i--)
                {
                    var inline = context.Inlines[i];
                    switch (inline.ElementType)
                    {
                        case ElementType.Run:
                            if (!TrimInline((Run)inline))
                            {
                                return;
                            }
                            context.Inlines.RemoveAt(i);
                            break;
                        case ElementType.SpecialCharacter:
                            switch (((SpecialCharacter)inline).CharacterType)
                            {
                                case SpecialCharacterType.Tab:
                                    context.Inlines.RemoveAt(i);
                                    break;
                                case SpecialCharacterType.LineBreak:
                                    context.Inlines.RemoveAt(i);
                                    return;
                                case SpecialCharacterType.CarriageReturn:
                                    context.Inlines.RemoveAt(i);
                                    return;
                                default:
                                    return;
                            }
                            break;
                        default:
                            return;
                    }
                }
            }
            else
            {
                SpecialCharacter character = context.Inlines[context.Inlines.Count - 1] as SpecialCharacter;
                if (character != null)
                {
                    if (character.CharacterType == SpecialCharacterType.LineBreak || character.CharacterType == SpecialCharacterType.CarriageReturn)
                    {
                        context.Inlines.RemoveAt(context.Inlines.Count - 1);
                    }
                }
            }
        }

        /// <summary>
        /// Stack enumeration yields the most recently pushed context first, so this returns the
        /// nearest context that accepts blocks. It returns null only if no such context is on the
        /// stack.
        /// </summary>
        private HtmlReaderContext FindBlockContext()
        {
            foreach (var context in contexts)
            {
                if (context.Blocks != null)
                {
                    return context;
                }
            }

            return null;
        }

        /// <summary>
        /// Pops the top context and trims it first, then appends a BookmarkEnd for each bookmark
        /// opened in it. Because trimming runs first, the ends never take part in trimming and
        /// always come last in the paragraph.
        /// </summary>
        private void CloseContext()
        {
            var context = contexts.Pop();
            if (context.Inlines != null && context.Inlines.Count > 0)
            {
                TrimContext(context);
            }

            if (context.Bookmarks != null)
            {
                foreach (var bookmarkName in context.Bookmarks)
                {
                    context.Inlines.Add(new BookmarkEnd(document, bookmarkName));
                }
            }
        }

        /// <summary>
        /// Pops until exactly count contexts remain. Passing a Count saved earlier restores that
        /// depth, and the call does nothing if the stack is already at or below it.
        /// </summary>
        private void CloseContexts(int count)
        {
            while (contexts.Count > count)
            {
                CloseContext();
            }
        }

        /// <summary>
        /// Pops inline and table contexts until the top accepts blocks. That block context stays on
        /// the stack and is returned. It relies on a block context being below, because Peek throws
        /// on an empty stack.
        /// </summary>
        private HtmlReaderContext CloseUntilBlockContext()
        {
            HtmlReaderContext context;
            while ((context = contexts.Peek()).Blocks == null)
            {
                CloseContext();
            }
            return context;
        }

        /// <summary>
        /// Starts a paragraph in the nearest block context and pushes an inline context for it. The
        /// test uses the counter's value before it is decremented. Once the counter is used up,
        /// Stop returns a context bound to a detached paragraph, so the content is built but never
        /// placed. ContinueAsTrial decrements once more and enables trial text. Any other action
        /// throws. Later calls still see a counter of zero or less, so each one consults
        /// OnLimitReached again.
        /// </summary>
        private HtmlReaderContext AddInlineContext(HtmlElementStyle style, bool isList = false, bool? applyStyle = null)
        {
            if (paragraphCounter-- <= 0)
            {
                switch (ComponentInfo.OnLimitReached(document))
                {
                    case FreeLimitReachedAction.Stop:
                        var inlines = new Paragraph(document).Inlines;
                        var stopContext = new HtmlReaderContext
                        {
                            Inlines = inlines
                        };
                        contexts.Push(stopContext);
                        return stopContext;

                    case FreeLimitReachedAction.ContinueAsTrial:
                        paragraphCounter--;
                        StartTrial();
                        break;

                    default:
                        throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                }
            }

            // With applyStyle unset, the method climbs to the nearest ancestor that is a block
            // element or td, so inline tags do not supply paragraph format. Text inside div > span
            // therefore uses the div's style. If no such ancestor exists, the given style is kept.
            if (applyStyle == null)
            {
                var curStyle = style;

                while (curStyle != null && (!HtmlUtility.IsBlockElement(curStyle.Element.TagName) && curStyle.Element.TagName != "td"))
                {
                    curStyle = curStyle.ParentStyle;
                }

                if (curStyle != null)
                {
                    style = curStyle;
                }
                applyStyle = true;
            }

            var paragraph = new Paragraph(document);
            if (defaultParagraphFormat != null)
            {
                // Clones the defaults so that each paragraph owns its own format objects.
                paragraph.ParagraphFormat = defaultParagraphFormat.Clone();
            }
            if (defaultCharacterFormatForParagraphMark != null)
            {
                paragraph.CharacterFormatForParagraphMark = defaultCharacterFormatForParagraphMark.Clone();
            }
            // Closing back to the block context ends any open paragraph, so the new paragraph
            // becomes its sibling and not a child.
            var blockContext = CloseUntilBlockContext();
            blockContext.Blocks.Add(paragraph);

            if (applyStyle.GetValueOrDefault())
            {
                HtmlReaderStyleUtility.UpdateParagraphFormat(paragraph, style, handledHeadingStyles, defaultParagraphFormat == null);
                if (isList)
                {
                    // The list format read here comes from the block context's ListFormat, which
                    // AddListContext set.
                    HtmlReaderStyleUtility.UpdateListFormat(paragraph, style, blockContext);
                }
            }

            // Only styled paragraphs are recorded as the last style, which is the record ReadBlock
            // checks before applying block style.
            if (applyStyle.GetValueOrDefault())
            {
                lastParagraphStyle = style;
            }
            // The inline context inherits the list format so that CloseListContext recognises it
            // as part of the same list level.
            var context = new HtmlReaderContext
                            {
                                Inlines = paragraph.Inlines,
                                ListFormat = blockContext.ListFormat,
                            };
            contexts.Push(context);
            return context;
        }

        /// <summary>
        /// Reuses the current paragraph when the top context takes inlines; otherwise it starts a
        /// new paragraph.
        /// </summary>
        private HtmlReaderContext GetOrAddInlineContext(HtmlElementStyle style, bool isList = false, bool? applyStyle = null)
        {
            var context = contexts.Peek();
            if (context.Inlines != null)
            {
                return context;
            }
            return AddInlineContext(style, isList, applyStyle);
        }

        /// <summary>
        /// Pushes a context that shares the enclosing Blocks list but carries a new ListFormat one
        /// level deeper. The level is 0 outside a list and parent level + 1 inside, so a ul nested
        /// in a level-0 list is level 1. ListStartAt comes from the start attribute and defaults to
        /// 1.
        /// </summary>
        private HtmlReaderContext AddListContext(HtmlElementStyle style)
        {
            var context = CloseUntilBlockContext();
            var level = context.ListFormat != null ? context.ListFormat.ListLevelNumber + 1 : 0;
            var listStyle = HtmlReaderStyleUtility.GetListStyle(style, ReadPictureFromUrl, level);

            var newContext = new HtmlReaderContext
            {
                Blocks = context.Blocks,
                ListFormat = new ListFormat
                {
                    Style = listStyle,
                    ListLevelNumber = level
                },
                ListStartAt = (int)style.Element.GetAttributeOrDefault("start", 1d)
            };
            contexts.Push(newContext);
            return newContext;
        }

        /// <summary>
        /// Turns a CSS url(...) value into a Picture, and returns null when parsing or loading
        /// fails. For example, url('a.png') loses the 4-character "url(" and the closing ")",
        /// giving 'a.png', and then its quotes, giving a.png.
        /// </summary>
        private Picture ReadPictureFromUrl(string url)
        {
            int pos = 0;
            string imageUrl;
            if (!string.IsNullOrEmpty(url) && StyleUtility.TryReadUrl(url, ref pos, out imageUrl))
            {
                try
                {
                    imageUrl = imageUrl.Substring("url(".Length, imageUrl.Length - "url()".Length).Trim(new[] { '\'', '"' });

                    var picture = Pictures.GetPictureData(imageUrl);
                    if (picture != null)
                    {
                        return new Picture(document, picture.Value.Stream);
                    }
                }
                catch
                {
                }
            }

            return null;
        }

        /// <summary>
        /// Does nothing if the top context is not in a list. Otherwise it pops the top and keeps
        /// popping while the new top has a ListFormat at the same level. That removes the item
        /// paragraphs, which inherit the list format, together with the list context itself, and
        /// stops at the enclosing non-list or parent-level context.
        /// </summary>
        private void CloseListContext()
        {
            var context = contexts.Peek();
            if (context.ListFormat == null)
            {
                return;
            }
            int level = context.ListFormat.ListLevelNumber;
            while (true)
            {
                CloseContext();
                context = contexts.Peek();
                if (context.ListFormat == null || context.ListFormat.ListLevelNumber != level)
                {
                    break;
                }
            }
        }

        /// <summary>
        /// Closes back to a block context. When the previous block is a table, it first inserts an
        /// empty paragraph with no spacing and a hidden paragraph mark between the tables. The
        /// pushed context has Table but no Blocks, so CloseUntilBlockContext passes over it; rows
        /// are added by ReadTableRow.
        /// </summary>
        private HtmlReaderContext AddTableContext(HtmlElementStyle style)
        {
            var context = CloseUntilBlockContext();

            if (context.Blocks.Count > 0 && context.Blocks[context.Blocks.Count - 1].ElementType == ElementType.Table)
            {
                context.Blocks.Add(new Paragraph(document)
                {
                    ParagraphFormat =
                    {
                        SpaceBefore = 0,
                        SpaceAfter = 0
                    },
                    CharacterFormatForParagraphMark =
                    {
                        Hidden = true
                    }
                });
            }
            // A parse-time grouping dropped with the table context while ReadTable is on the
            // stack.
            var table = new Table(document, false);
            context.Blocks.Add(table);
            HtmlReaderStyleUtility.UpdateTableFormat(table.TableFormat, style);

            if (style.Element.HasAttribute("title"))
            {
                table.Metadata.Title = style.Element.GetAttribute("title");
            }

            if (style.Element.HasAttribute("summary"))
            {
                table.Metadata.Description = style.Element.GetAttribute("summary");
            }

            var newContext = new HtmlReaderContext
            {
                Table = table,
                ListFormat = context.ListFormat,
                ListStartAt = context.ListStartAt
            };
            contexts.Push(newContext);
            return newContext;
        }

        /// <summary>
        /// Requires the top context to be a table context with at least one row; otherwise it
        /// returns null, and the cell's content goes to whatever context is current. The cell is
        /// appended to the last row. colspan and rowspan default to 1.
        /// </summary>
        private HtmlReaderContext AddTableCellContext(HtmlElementStyle style)
        {
            HtmlReaderContext context;
            if (!TryGetTableContext(out context) || context.Table.Rows.Count == 0)
            {
                return null;
            }
            var cell = new TableCell(document);
            context.Table.Rows[context.Table.Rows.Count - 1].Cells.Add(cell);
            HtmlReaderStyleUtility.UpdateTableCellFormat(context.Table, cell.CellFormat, style);
            cell.ColumnSpan = (int)style.Element.GetAttributeOrDefault("colspan", 1d);
            cell.RowSpan = (int)style.Element.GetAttributeOrDefault("rowspan", 1d);

            var newContext = new HtmlReaderContext
            {
                Blocks = cell.Blocks,
                Table = context.Table,
                ListFormat = context.ListFormat,
                ListStartAt = context.ListStartAt
            };
            contexts.Push(newContext);
            return newContext;
        }

        /// <summary>
        /// Checks only the top of the stack. A table context that is deeper does not count.
        /// </summary>
        private bool TryGetTableContext(out HtmlReaderContext context)
        {
            context = contexts.Peek();
            return context.Table != null;
        }

        /// <summary>
        /// Adds the hyperlink to the current or a new paragraph and pushes a context whose Inlines
        /// are the link's display inlines. The child shares the parent's InlineText builder, so
        /// whitespace text stays continuous across the link boundary. The target frame is set only
        /// when the utility accepts it.
        /// </summary>
        private HtmlReaderContext AddHyperlinkContext(string href, string title, bool isBookmarkLink, HtmlElementStyle style)
        {
            var hyperlink = new Hyperlink(document, href)
                            {
                                ScreenTip = title,
                                IsBookmarkLink = isBookmarkLink
                            };
            string target = style.Element.GetAttributeOrDefault("target", null);
            if (HtmlReaderStyleUtility.IsHyperlinkTargetSupported(target))
            {
                hyperlink.TargetFrame = target;
            }

            var context = GetOrAddInlineContext(style);
            context.Inlines.Add(hyperlink);

            if (context.InlineText == null)
            {
                context.InlineText = new StringBuilder();
            }

            var newContext = new HtmlReaderContext
            {
                Inlines = hyperlink.DisplayInlines,
                InlineText = context.InlineText
            };
            contexts.Push(newContext);
            return newContext;
        }

        /// <summary>
        /// Uses the same pattern as AddHyperlinkContext: the field goes into the paragraph, and
        /// content read next becomes its result inlines, sharing the parent's text builder.
        /// </summary>
        private HtmlReaderContext AddFieldContext(FieldType fieldType, HtmlElementStyle style, string instructionText)
        {
            var field = new Field(document, fieldType, instructionText);
            var context = GetOrAddInlineContext(style);
            context.Inlines.Add(field);

            HtmlReaderStyleUtility.UpdateCharacterFormat(field.CharacterFormat, style, true, defaultCharacterFormat == null);

            if (context.InlineText == null)
            {
                context.InlineText = new StringBuilder();
            }

            var newContext = new HtmlReaderContext
            {
                Inlines = field.ResultInlines,
                InlineText = context.InlineText
            };
            contexts.Push(newContext);
            return newContext;
        }

        /// <summary>
        /// Only pre and pre-wrap keep whitespace as written. When no paragraph is open,
        /// whitespace-only trimmable text is dropped, so whitespace between block tags creates no
        /// empty paragraph.
        /// </summary>
        private void ReadText(string text, HtmlElementStyle style)
        {
            string whiteSpace = style?["white-space"];
            var trimmable = whiteSpace != "pre" && whiteSpace != "pre-wrap";

            var context = contexts.Peek();
            if (context.Inlines == null)
            {
                if (HtmlUtility.IsWhitespaceText(text) && trimmable)
                {
                    return;
                }

                context = AddInlineContext(style, applyStyle: true);
            }

            // In trial mode, text of at least five characters has a one-in-three chance of having
            // five characters overwritten at a random offset within the text.
            if (randomGenerator != null && text.Length >= trialMessage.Length && randomGenerator.Next(0, 3) == 0)
            {
                StringBuilder stringBuilder = new StringBuilder(text);
                int j = randomGenerator.Next(0, text.Length - trialMessage.Length);
                for (int k = 0; k < trialMessage.Length; k++)
                {
                    stringBuilder[k + j] = trialMessage[k];
                }
                text = stringBuilder.ToString();
            }

            if (context.InlineText == null)
            {
                context.InlineText = new StringBuilder();
            }

            // Only the part that FormatWhitespace appends in this call, from startIndex onward,
            // becomes new inlines. If nothing is appended, no inlines are added.
            int startIndex = context.InlineText.Length;
            FormatUtility.FormatWhitespace(text, context.InlineText, whiteSpace);
            // The last text read sets the context's mode, which TrimContext uses when the context
            // closes.
            context.Trimmable = trimmable;

            if (context.InlineText.Length > startIndex)
            {
                int length = context.InlineText.Length - startIndex;

                // Escaping splits the text into runs and special characters. Only runs receive the
                // character format and text-transform.
                var escapedInlines = Run.EscapeSpecialCharacters(document, context.InlineText.ToString(startIndex, length), defaultCharacterFormat);
                foreach (var inline in escapedInlines)
                {
                    context.Inlines.Add(inline);

                    if (inline.ElementType == ElementType.Run)
                    {
                        var run = (Run)inline;

                        HtmlReaderStyleUtility.UpdateCharacterFormat(run.CharacterFormat, style, true, defaultCharacterFormat == null);

                        if (!string.IsNullOrEmpty(run.Text))
                        {
                            HtmlReaderStyleUtility.ApplyTextTransform(run, style?["text-transform"]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Without a src attribute, nothing is produced. If the picture cannot be resolved, or any
        /// step including image creation throws, the alt text is read as ordinary text instead.
        /// </summary>
        private void ReadImage(HtmlElementStyle style)
        {
            string value = style.Element.GetAttributeOrDefault("src", null);
            if (string.IsNullOrEmpty(value))
            {
                return;
            }

            PictureData? pictureData;
            try
            {
                pictureData = Pictures.GetPictureData(value);
                if (pictureData != null)
                {
                    var context = GetOrAddInlineContext(style);
                    context.Inlines.Add(HtmlReaderStyleUtility.CreateImage(pictureData.Value, document, style, context.Inlines.Parent, pageSetup));
                }
            }
            catch
            {
                pictureData = null;
            }

            if (pictureData == null)
            {
                value = style.Element.GetAttributeOrDefault("alt", null);
                if (!string.IsNullOrEmpty(value))
                {
                    ReadText(value, style);
                }
            }
        }

        /// <summary>
        /// inList is captured before the push and passed as appendOnly, so a nested list is styled
        /// differently from a top-level one. startIndex limits styling to the blocks this list
        /// added, because the Blocks list is shared with the parent.
        /// </summary>
        private void ReadList(HtmlElementStyle style, HtmlElementStyle parentStyle)
        {
            var inList = contexts.Peek().ListFormat != null;

            var context = AddListContext(style);

            int startIndex = context.Blocks.Count;

            ReadNodes(style);
            HtmlReaderStyleUtility.ApplyBlockStyle(context.Blocks, startIndex, style, markInlines: true, ensureFirstInline: true, appendOnly: inList);

            CloseListContext();
        }

        /// <summary>
        /// An li outside ol or ul gets its own list context and closes it afterwards. A value
        /// attribute overwrites ListStartAt on the current list context. Each item starts a new
        /// styled list paragraph before its children are read.
        /// </summary>
        private void ReadListItem(HtmlElementStyle style, HtmlElementStyle parentStyle)
        {
            var context = contexts.Peek();
            bool noList = context.ListFormat == null;

            if (noList)
            {
                context = AddListContext(style);
            }

            double value = style.Element.GetAttributeOrDefault("value", double.NaN);
            if (!double.IsNaN(value))
            {
                context.ListStartAt = (int)value;
            }

            AddInlineContext(style, isList: true, applyStyle: true);

            ReadNodes(style);

            if (noList)
            {
                CloseListContext();
            }
        }

        /// <summary>
        /// Only the outermost anchor becomes a bookmark or hyperlink. An id, or otherwise a name,
        /// adds a BookmarkStart and records the name on the paragraph context. CloseContext appends
        /// the matching BookmarkEnd when that paragraph closes, not directly after the anchor.
        /// </summary>
        private void ReadHyperlink(HtmlElementStyle style)
        {
            if (isHyperlink)
            {
                ReadNodes(style);
                return;
            }

            isHyperlink = true;

            string name = style.Element.Id;
            if (!string.IsNullOrEmpty(name) || !string.IsNullOrEmpty(name = style.Element.GetAttributeOrDefault("name", null)))
            {
                var context = GetOrAddInlineContext(style);
                context.Inlines.Add(new BookmarkStart(document, name));

                if (context.Bookmarks == null)
                {
                    context.Bookmarks = new List<string>();
                }
                context.Bookmarks.Add(name);
            }

            bool isBookmarkLink = false;
            string href = style.Element.GetAttributeOrDefault("href", null);
            if (!string.IsNullOrEmpty(href))
            {
                // An href of "#x" links to the bookmark x. Any other href is kept if it is
                // absolute, or resolved against the resolver's base address when one exists;
                // otherwise it is used unchanged.
                if (href[0] == '#')
                {
                    href = href.Substring(1);
                    isBookmarkLink = true;
                }
                else
                {
                    var baseAddress = style.Element.Document.ResourceResolver.BaseAddress;
                    Uri uri;
                    if (Uri.TryCreate(href, UriKind.Absolute, out uri) || (baseAddress != null && Uri.TryCreate(baseAddress, href, out uri)))
                    {
                        href = uri.ToString();
                    }
                }
            }

            if (!string.IsNullOrEmpty(href))
            {
                string title = style.Element.GetAttributeOrDefault("title", null);
                AddHyperlinkContext(href, title, isBookmarkLink, style);
                // Count minus one is the depth before the hyperlink context was pushed. Restoring
                // it pops the link and anything nested in it, while the paragraph that holds the
                // link stays open for the text that follows.
                int contextCount = contexts.Count - 1;
                ReadNodes(style);
                CloseContexts(contextCount);
            }
            else
            {
                ReadNodes(style);
            }

            isHyperlink = false;
        }

        /// <summary>
        /// A br with any page-break-before or after, or break-before or after, value naming a page
        /// break becomes a page break; otherwise it becomes a line break. The "\r\n" keeps the text
        /// builder in step with the inlines.
        /// </summary>
        private void ReadLineBreak(HtmlElementStyle style)
        {
            SpecialCharacterType specialCharacterType;
            if (style["page-break-before"] == "always"
                || style["break-before"] == "page" || style["break-before"] == "always"
                || style["page-break-after"] == "always"
                || style["break-after"] == "page" || style["break-after"] == "always")
            {
                specialCharacterType = SpecialCharacterType.PageBreak;
            }
            else
            {
                specialCharacterType = SpecialCharacterType.LineBreak;
            }

            bool firstInlineInTheNewParagraph = false;
            var context = contexts.Peek();
            if (context.Inlines == null)
            {
                firstInlineInTheNewParagraph = true;
                context = AddInlineContext(style);
            }

            context.Inlines.Add(new SpecialCharacter(document, specialCharacterType));
            if (context.InlineText != null)
            {
                context.InlineText.Append("\r\n");
            }

            // When the br itself starts the paragraph, any PageBreakBefore that the paragraph
            // received from its style is cleared, so only one break results.
            if (specialCharacterType == SpecialCharacterType.PageBreak && firstInlineInTheNewParagraph)
            {
                var parent = (Paragraph)context.Inlines.Parent;
                var paragraphFormat = parent.ParagraphFormat;
                if (paragraphFormat.PageBreakBefore)
                {
                    paragraphFormat.PageBreakBefore = false;
                }
            }
        }

        /// <summary>
        /// Builds a horizontal-rule rectangle sized 0 by 1.5, with grey fill and no outline, which
        /// the element's style may change. An empty open paragraph is reused; otherwise an unstyled
        /// paragraph is started. The paragraph is then closed so that following content begins a
        /// new one.
        /// </summary>
        private void ReadHorizontalRule(HtmlElementStyle style)
        {
            var shape = new Shape(
                document,
                ShapeType.Rectangle,
                new InlineLayout(new Size(0, 1.5)))
            {
                HorizontalRule = true,
                Fill = new SolidColorBrush { Color = new Color(160, 160, 160) },
                Outline = new Pen { Fill = null }
            };

            HtmlReaderStyleUtility.UpdateHorizontalRuleStyle(shape, style);

            var context = GetOrAddInlineContext(style, false, false);
            if (context.Inlines.Count > 0)
            {
                context = AddInlineContext(style, false, false);
            }
            context.Inlines.Add(shape);
            CloseContext();
        }

        /// <summary>
        /// Captions are read as blocks before the table, so they come out above it. ReadElement
        /// ignores caption tags, so they are not read twice. The table context stays open until an
        /// enclosing reader restores depth or a later block closes it.
        /// </summary>
        private void ReadTable(HtmlElementStyle style)
        {
            var captions = style.Element.Nodes.GetElementsByTag("caption");
            foreach (var caption in captions)
            {
                ReadBlock(caption.GetStyle());
            }

            AddTableContext(style);
            ReadNodes(style);
        }

        /// <summary>
        /// Rows from thead are inserted after earlier header rows and repeat on each page. Rows
        /// from tfoot are appended and counted. Other rows are inserted before the footer rows. For
        /// example, with tfoot before tbody, the rows are [F] with a count of 1, and the body row
        /// goes to index 0, giving [B, F]. Without a table context, no row is made but the children
        /// are still read.
        /// </summary>
        private void ReadTableRow(HtmlElementStyle style)
        {
            HtmlReaderContext context;
            if (TryGetTableContext(out context))
            {
                var row = new TableRow(document);
                string parentTag = ((HtmlElement)style.Element.Parent).TagName;
                switch (parentTag)
                {
                    case "thead":
                        context.Table.Rows.Insert(context.TableHeaderCount, row);
                        context.TableHeaderCount++;
                        row.RowFormat.RepeatOnEachPage = true;
                        break;
                    case "tfoot":
                        context.Table.Rows.Add(row);
                        context.TableFooterCount++;
                        break;
                    default:
                        context.Table.Rows.Insert(context.Table.Rows.Count - context.TableFooterCount, row);
                        break;
                }
                HtmlReaderStyleUtility.UpdateTableRowFormat(row.RowFormat, style);
            }

            ReadNodes(style);
        }

        /// <summary>
        /// The depth is saved before the cell context is pushed, so restoring it removes the cell
        /// and every paragraph inside it. An empty cell gets one styled paragraph. If no cell could
        /// be made, the children are read into the current context and nothing is popped.
        /// </summary>
        private void ReadTableCell(HtmlElementStyle style)
        {
            int contextCount = contexts.Count;
            var context = AddTableCellContext(style);
            ReadNodes(style);

            if (context != null)
            {
                if (!context.Blocks.Any())
                {
                    AddInlineContext(style, applyStyle: true);
                }
                CloseContexts(contextCount);
            }
        }

        /// <summary>
        /// align is mapped to text-align. An element with no content yields a paragraph only if it
        /// carries page-break-before or break-before. One that IsEmptyParagraph accepts has its
        /// children cleared and becomes a single empty styled paragraph. Anything else is read as a
        /// block.
        /// </summary>
        private void ReadParagraph(HtmlElementStyle style)
        {
            HtmlReaderStyleUtility.ConvertAttributeToProperty("align", "text-align", style);

            if (HtmlReaderStyleUtility.IsEmptyElement(style.Element))
            {
                if (style.Contains("page-break-before") || style.Contains("break-before"))
                {
                    AddInlineContext(style);
                    CloseUntilBlockContext();
                }
            }
            else
            {
                if (HtmlReaderStyleUtility.IsEmptyParagraph(style.Element))
                {
                    style.Element.Nodes.Clear();
                    AddInlineContext(style);
                    CloseUntilBlockContext();
                }
                else
                {
                    ReadBlock(style);
                }
            }
        }

        /// <summary>
        /// Builds a drop-down form field. Items are added until 25 are collected, with the check
        /// made before each direct child element. The field's content text is appended to the
        /// builder to keep it matching the inlines.
        /// </summary>
        private void ReadSelect(HtmlElementStyle style)
        {
            var field = new Field(document, FieldType.FormDropDown);

            var context = GetOrAddInlineContext(style);
            context.Inlines.Add(field);

            var data = (FormDropDownData)field.FormData;
            var items = style.Element.Nodes.GetElements();
            foreach (var option in items)
            {
                if (data.Items.Count >= 25)
                {
                    break;
                }

                ReadOptionOrOptionGroup(option, data);
            }

            HtmlReaderStyleUtility.UpdateFormField(field, style);

            if (context.InlineText == null)
            {
                context.InlineText = new StringBuilder();
            }

            context.InlineText.Append(field.Content.ToString());
        }

        /// <summary>
        /// An option adds an item, an optgroup recurses into its child elements, and any other tag
        /// is skipped.
        /// </summary>
        private void ReadOptionOrOptionGroup(HtmlElement child, FormDropDownData data)
        {
            string tagName = child.TagName;
            if (tagName != "option")
            {
                if (tagName != "optgroup")
                {
                    return;
                }
            }
            else
            {
                ReadOption(child.GetStyle(), data);
                return;
            }

            var items = child.Nodes.GetElements();
            foreach (var option in items)
            {
                ReadOptionOrOptionGroup(option, data);
            }
        }

        /// <summary>
        /// A null InnerText is stored as an empty item. Only the first option carrying a selected
        /// attribute sets the selected index.
        /// </summary>
        private void ReadOption(HtmlElementStyle style, FormDropDownData data)
        {
            data.Items.Add(style.Element.InnerText ?? string.Empty);

            if (!data.SelectedItemIndex.HasValue && style.Element.HasAttribute("selected"))
            {
                data.SelectedItemIndex = data.Items.Count - 1;
            }
        }

        /// <summary>
        /// TryCreateFormField decides which inputs are supported; for any other input, nothing is
        /// produced.
        /// </summary>
        private void ReadInput(HtmlElementStyle style, HtmlElementStyle parentStyle)
        {
            Field field;
            if (!HtmlReaderStyleUtility.TryCreateFormField(document, style, out field))
            {
                return;
            }

            var context = GetOrAddInlineContext(style);
            context.Inlines.Add(field);

            HtmlReaderStyleUtility.UpdateFormField(field, style);

            if (context.InlineText == null)
            {
                context.InlineText = new StringBuilder();
            }

            context.InlineText.Append(field.Content.ToString());
        }

        /// <summary>
        /// The mso-field-code value is stripped of quotes and spaces and split on spaces. The first
        /// word names the field type and the rest becomes the instruction text, so "PAGE \*
        /// MERGEFORMAT" gives PAGE with "\* MERGEFORMAT". An unknown type is read as a plain inline
        /// element.
        /// </summary>
        private void ReadField(HtmlElementStyle style)
        {
            string[] arr = style["mso-field-code"].Trim('"', '\'', ' ').Split(' ');
            FieldType fieldType;
            if (!HtmlReaderStyleUtility.TryGetFieldType(arr[0], out fieldType))
            {
                ReadInline(style);
                return;
            }

            AddFieldContext(fieldType, style, arr.Length > 1 ? string.Join(" ", arr, 1, arr.Length - 1) : null);
            ReadNodes(style);
            CloseContext();
        }

        /// <summary>
        /// Builds a text form field whose default value comes from the element, and mirrors its
        /// content into the text builder.
        /// </summary>
        private void ReadTextArea(HtmlElementStyle style)
        {
            var field = new Field(document, FieldType.FormText, null, HtmlReaderStyleUtility.GetFieldDefaultValue(style));

            var context = GetOrAddInlineContext(style);
            context.Inlines.Add(field);

            HtmlReaderStyleUtility.UpdateFormField(field, style);

            if (context.InlineText == null)
            {
                context.InlineText = new StringBuilder();
            }

            context.InlineText.Append(field.Content.ToString());
        }

        /// <summary>
        /// Replaces the context stack with a fresh one rooted in the header or footer blocks, so
        /// the body's open paragraphs stay untouched, and restores the old stack afterwards. The
        /// result is added to the first section.
        /// </summary>
        private void ReadHeaderFooter(HtmlElementStyle style, HeaderFooterType headerFooterType)
        {
            var headerFooter = new HeaderFooter(document, headerFooterType);
            var oldContexts = contexts;
            contexts = new Stack<HtmlReaderContext>();
            contexts.Push(new HtmlReaderContext { Blocks = headerFooter.Blocks });

            ReadNodes(style);

            document.Sections[0].HeadersFooters.Add(headerFooter);
            contexts = oldContexts;
        }

        /// <summary>
        /// The element becomes the section header only if no header exists yet, its parent is body,
        /// and no non-empty node comes before it in body. Otherwise it is read as an ordinary
        /// block.
        /// </summary>
        private void ReadHeader(HtmlElementStyle style, HtmlElementStyle parentStyle)
        {
            if (headerFound || parentStyle.Element.TagName != "body" || parentStyle.Element.Nodes.TakeWhile(n => n != style.Element).Any(n => !HtmlReaderStyleUtility.IsEmptyNode(n)))
            {
                ReadBlock(style);
                return;
            }

            ReadHeaderFooter(style, HeaderFooterType.HeaderDefault);
            headerFound = true;
        }

        /// <summary>
        /// Mirrors ReadHeader, except that no non-empty node may follow the element in body.
        /// </summary>
        private void ReadFooter(HtmlElementStyle style, HtmlElementStyle parentStyle)
        {
            if (footerFound || parentStyle.Element.TagName != "body" || parentStyle.Element.Nodes.SkipWhile(n => n != style.Element).Skip(1).Any(n => !HtmlReaderStyleUtility.IsEmptyNode(n)))
            {
                ReadBlock(style);
                return;
            }

            ReadHeaderFooter(style, HeaderFooterType.FooterDefault);
            footerFound = true;
        }

        /// <summary>
        /// If a paragraph with content is open, or the top context takes no inlines, the method
        /// closes back to a block context. If the top is an empty paragraph, that paragraph stays
        /// open and receives the block's first text. Block style is applied to the blocks added
        /// from startIndex on, unless the style was already applied as lastParagraphStyle.
        /// </summary>
        private void ReadBlock(HtmlElementStyle style)
        {
            this.hasBlocks = true;

            HtmlReaderContext context = contexts.Peek();
            if (context.Inlines == null || context.Inlines.Count > 0)
            {
                context = CloseUntilBlockContext();
            }
            else
            {
                context = FindBlockContext();
            }

            HtmlReaderStyleUtility.ConvertAttributeToProperty("align", "text-align", style);
            int startIndex = context.Blocks.Count;

            int contextCount = contexts.Count;
            ReadNodes(style);
            CloseContexts(contextCount);

            if (style != lastParagraphStyle)
            {
                HtmlReaderStyleUtility.ApplyBlockStyle(context.Blocks, startIndex, style, true, false, false);
            }
        }

        /// <summary>
        /// Remembers the last block and its inline count. After the children are read, the inline
        /// style goes to the new inlines of that paragraph and to every inline of paragraphs added
        /// later. For example, if a paragraph has 3 inlines and a span adds 2 and then starts a
        /// paragraph with 1, inlines 3 and 4 are styled, then inline 0 of the new paragraph.
        /// </summary>
        private void ReadInline(HtmlElementStyle style)
        {
            int blockStartIndex = 0;
            int inlineStartIndex = 0;

            var context = FindBlockContext();
            if (context.Blocks.Count > 0)
            {
                blockStartIndex = context.Blocks.Count - 1;
                inlineStartIndex = (context.Blocks[blockStartIndex] as Paragraph)?.Inlines.Count ?? 0;
            }

            ReadNodes(style);

            while (blockStartIndex < context.Blocks.Count)
            {
                if (context.Blocks[blockStartIndex++] is Paragraph paragraph)
                {
                    HtmlReaderStyleUtility.ApplyInlineStyle(paragraph.Inlines, inlineStartIndex, style);
                    inlineStartIndex = 0;
                }
            }
        }

        /// <summary>
        /// Block tags are read as blocks, elements with mso-field-code are read as fields, and
        /// everything else is read as inline.
        /// </summary>
        private void ReadOther(HtmlElementStyle style)
        {
            if (HtmlUtility.IsBlockElement(style.Element.TagName))
            {
                ReadBlock(style);
                return;
            }

            if (style.Contains("mso-field-code"))
            {
                ReadField(style);
                return;
            }

            ReadInline(style);
        }

        /// <summary>
        /// Dispatches on tag name. caption is read by ReadTable, option and optgroup by ReadSelect,
        /// and colgroup, script and style produce no content.
        /// </summary>
        private void ReadElement(HtmlElement node, HtmlElementStyle parentStyle)
        {
            HtmlElementStyle style = node.GetStyle();
            switch (node.TagName)
            {
                case "a":
                    ReadHyperlink(style);
                    return;
                case "img":
                    ReadImage(style);
                    return;
                case "ol":
                case "ul":
                    ReadList(style, parentStyle);
                    return;
                case "li":
                    this.hasBlocks = true;
                    ReadListItem(style, parentStyle);
                    return;
                case "hr":
                    ReadHorizontalRule(style);
                    return;
                case "br":
                    ReadLineBreak(style);
                    return;
                case "table":
                    this.hasBlocks = true;
                    ReadTable(style);
                    return;
                case "thead":
                case "tbody":
                case "tfoot":
                    this.hasBlocks = true;
                    ReadNodes(style);
                    return;
                case "tr":
                    this.hasBlocks = true;
                    ReadTableRow(style);
                    return;
                case "th":
                case "td":
                    this.hasBlocks = true;
                    ReadTableCell(style);
                    return;
                case "p":
                    ReadParagraph(style);
                    return;
                case "select":
                    ReadSelect(style);
                    return;
                case "input":
                    ReadInput(style, parentStyle);
                    return;
                case "textarea":
                    ReadTextArea(style);
                    return;
                case "header":
                    ReadHeader(style, parentStyle ?? style.ParentStyle);
                    return;
                case "footer":
                    ReadFooter(style, parentStyle ?? style.ParentStyle);
                    return;
                case "div":
                    ReadDiv(style);
                    return;
                case "caption":
                case "colgroup":
                case "script":
                case "style":
                case "option":
                case "optgroup":
                    return;
            }

            ReadOther(style);
        }

        /// <summary>
        /// A div whose background-image is exactly "none" is an ordinary block. Any other value
        /// builds a group, sized by ApplyDivStyle and carrying the background image, that holds a
        /// same-sized text box with no fill or outline. The div's content is read into the text box
        /// blocks.
        /// </summary>
        private void ReadDiv(HtmlElementStyle style)
        {
            if (style["background-image"] == "none")
            {
                ReadBlock(style);
            }
            else
            {
                this.hasBlocks = true;

                var context = contexts.Peek();
                // The context is chosen the same way as in ReadBlock. A new styled paragraph holds
                // the group when the chosen context takes no inlines.
                context = context.Inlines == null || context.Inlines.Count > 0 ? CloseUntilBlockContext() : FindBlockContext();
                var inlineContext = context;
                if (context.Inlines == null)
                {
                    inlineContext = AddInlineContext(style, applyStyle: true);
                }

                var background = new Group(document, Layout.Inline(new Size()));
                HtmlReaderStyleUtility.ApplyDivStyle(background, style);

                HtmlReaderStyleUtility.UpdateDivBackgroundImage(background, style, ReadPictureFromUrl);
                var innerTextBox = new TextBox(document, Layout.Inline(background.Layout.Size))
                {
                    Fill = null,
                    Outline =
                    {
                        Fill = null
                    }
                };
                background.Add(innerTextBox);
                inlineContext.Inlines.Add(background);
                // The depth is saved before the text box context is pushed, so restoring it closes
                // the text box content and leaves the paragraph holding the group open.
                int inlineDepth = contexts.Count;
                contexts.Push(new HtmlReaderContext { Blocks = innerTextBox.Blocks });
                ReadNodes(style);
                CloseContexts(inlineDepth);
            }
        }

        /// <summary>
        /// Element children are dispatched with this element as their parent style. Text children
        /// use this element's style. Other node types are ignored, and a null node collection
        /// produces nothing.
        /// </summary>
        private void ReadNodes(HtmlElementStyle style)
        {
            if (style.Element.Nodes != null)
            {
                foreach (HtmlNode node in style.Element.Nodes)
                {
                    switch (node.NodeType)
                    {
                        case HtmlNodeType.Element:
                            ReadElement((HtmlElement)node, style);
                            break;
                        case HtmlNodeType.Text:
                            ReadText(((HtmlText)node).Text, style);
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// Only in Load mode, when section is set, does this reset the heading bits, apply body
        /// font settings, fill the section format and check writing direction. Top-level elements
        /// are dispatched with a null parent style.
        /// </summary>
        private void ReadBody(HtmlElement body, Section section)
        {
            HtmlElementStyle style = body.GetStyle();
            if (section != null)
            {
                this.handledHeadingStyles = new BitArray(6);
                HtmlReaderStyleUtility.UpdateFontFormat(this.defaultCharacterFormat ?? this.document.DefaultCharacterFormat, style, true, this.defaultCharacterFormat == null);
                HtmlReaderStyleUtility.UpdateSectionFormat(section, style);
                HtmlReaderStyleUtility.CheckWritingDirection(style);
            }
            for (int i = 0; i < body.Nodes.Count; i++)
            {
                HtmlNode node = body.Nodes[i];
                switch (node.NodeType)
                {
                    case HtmlNodeType.Element:
                        ReadElement((HtmlElement)node, null);
                        break;
                    case HtmlNodeType.Text:
                        ReadText(((HtmlText)node).Text, style);
                        break;
                }
            }
        }

        /// <summary>
        /// Sets up one section, roots the stack in its blocks, and clears the header and footer
        /// flags so body-level header and footer tags can be used. CloseContexts(0) also pops the
        /// root, so trailing whitespace is trimmed and open bookmarks are ended.
        /// </summary>
        private DocumentModel ReadDocument(HtmlDocument html)
        {
            this.document = new DocumentModel();
            this.html = html;
            // A negative result removes the limit by setting it to int.MaxValue.
            paragraphCounter = this.document.HashFactorA - this.document.HashFactorB - 130;
            if (paragraphCounter < 0)
            {
                paragraphCounter = int.MaxValue;
            }

            var section = new Section(this.document);
            this.document.Sections.Add(section);
            pageSetup = section.PageSetup;
            this.contexts = new Stack<HtmlReaderContext>();
            this.contexts.Push(new HtmlReaderContext { Blocks = section.Blocks });
            this.headerFound = this.footerFound = false;
            ReadBody(html.Body, section);

            CloseContexts(0);
            return this.document;
        }

        /// <summary>
        /// The root is a fresh block list rather than a section. CloseContexts(1) keeps the root,
        /// which is then popped as the result.
        /// </summary>
        private IList<Block> ReadBlocks(HtmlDocument html, DocumentModel document, DefaultFormats defaultFormats, out bool hasBlocks)
        {
            this.document = document;
            this.html = html;
            this.pageSetup = defaultFormats.PageSetup;
            this.defaultCharacterFormat = defaultFormats.CharacterFormat;
            this.defaultParagraphFormat = defaultFormats.ParagraphFormat;
            this.defaultCharacterFormatForParagraphMark = defaultFormats.CharacterFormatForParagraphMark;

            paragraphCounter = this.document.HashFactorA - this.document.HashFactorB - 130;
            if (paragraphCounter < 0)
            {
                paragraphCounter = int.MaxValue;
            }

            this.contexts = new Stack<HtmlReaderContext>();
            this.contexts.Push(new HtmlReaderContext { Blocks = new List<Block>() });
            this.headerFound = this.footerFound = true;
            ReadBody(html.Body, null);

            CloseContexts(1);
            hasBlocks = this.hasBlocks;
            var result = this.contexts.Pop().Blocks;

            return result;
        }

        /// <summary>
        /// Throws on a null stream or options. The base address comes from options.BaseAddress when
        /// it is set, otherwise from path. A resource loading handler wraps the basic resolver.
        /// </summary>
        public static DocumentModel Load(Stream stream, string path, HtmlLoadOptions options)
        {
            if (stream == null)
            {
                throw new ArgumentNullException("stream");
            }

            if (options == null)
            {
                throw new ArgumentNullException("options");
            }

            IResourceResolver resourceResolver = new BasicResourceResolver(HtmlUtility.GetBaseAddress(options.HasBaseAddress ? options.BaseAddress : path));

            if (options.HasResourceLoadingHandler)
            {
                resourceResolver = new LoadingEventResourceResolver(options, resourceResolver);
            }

            return Load(stream, resourceResolver, options.Encoding, options.StyleMediaType);
        }

        /// <summary>
        /// Parses the stream into an HtmlDocument and reads it with a new reader.
        /// </summary>
        public static DocumentModel Load(Stream stream, IResourceResolver resourceResolver, Encoding encoding, string styleMediaType)
        {
            var html = HtmlDocument.Load(stream, encoding, resourceResolver, styleMediaType);

            var reader = new HtmlReader();
            return reader.ReadDocument(html);
        }

        /// <summary>
        /// Throws on a null document or options. A null or empty html returns the shared empty
        /// array with hasBlocks false and skips parsing. The base address comes only from
        /// options.BaseAddress.
        /// </summary>
        public static IList<Block> ReadBlocks(string html, DocumentModel document, HtmlLoadOptions options, DefaultFormats defaultFormats, out bool hasBlocks)
        {
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }

            if (options == null)
            {
                throw new ArgumentNullException("options");
            }

            if (string.IsNullOrEmpty(html))
            {
                hasBlocks = false;
                return Empty<Block>.Array;
            }

            IResourceResolver resourceResolver = new BasicResourceResolver(HtmlUtility.GetBaseAddress(options.BaseAddress));

            if (options.HasResourceLoadingHandler)
            {
                resourceResolver = new LoadingEventResourceResolver(options, resourceResolver);
            }

            var reader = new HtmlReader();
            var doc = HtmlDocument.Parse(html, resourceResolver, options.StyleMediaType);
            return reader.ReadBlocks(doc, document, defaultFormats, out hasBlocks);
        }

        #endregion
    }
}
