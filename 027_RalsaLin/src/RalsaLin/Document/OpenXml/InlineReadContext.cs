/*
 * Builds the inline content of paragraphs while a document is read. Text is buffered under the
 * current character format and turned into runs only when the format changes or another inline
 * arrives, so adjacent text with equal formatting becomes one run. A stack of (position, inline
 * list) pairs tracks nesting into paragraphs, inline content elements, field instructions and
 * field results; BeginParagraph/EndParagraph and BeginField, SeparateField, EndField must be
 * called in order. Inlines that arrive with no paragraph to hold them are queued as orphans and
 * placed later, and open revision contexts mark every inline added while they are active.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;

namespace RalsaLin.Document.OpenXml
{
    internal sealed class InlineReadContext
    {

        #region Fields

        /// <summary>
        /// Owner passed to every run, paragraph and field created here.
        /// </summary>
        private readonly DocumentModel document;
        /// <summary>
        /// Saved outer levels; PushInlines stores the current position and list here and PopInlines
        /// restores them.
        /// </summary>
        private readonly Stack<InlineStackEntry> inlineStackEntries = new Stack<InlineStackEntry>();
        /// <summary>
        /// One entry per open field instruction, pushed by BeginField and popped by PopInlines when
        /// it leaves a FieldInstruction level.
        /// </summary>
        private readonly Stack<FieldStackEntry> fieldStackEntries = new Stack<FieldStackEntry>();
        /// <summary>
        /// Cached empty format data, so that a null format and a format with empty data compare as
        /// equal.
        /// </summary>
        private readonly CharacterFormatData emptyFormatData;
        private readonly BlockReadContext blockContext;
        /// <summary>
        /// Text not yet turned into runs; ResetText flushes it into the current list with the
        /// current format.
        /// </summary>
        private readonly StringBuilder textBuilder = new StringBuilder();
        /// <summary>
        /// Paragraph-level inlines waiting for a paragraph, kept in arrival order.
        /// </summary>
        private readonly List<Inline> orphanInlines = new List<Inline>();
        /// <summary>
        /// Hyperlinks that are open, innermost on top.
        /// </summary>
        private readonly Stack<Hyperlink> nestedHyperlinks = new Stack<Hyperlink>();
        /// <summary>
        /// Format for the buffered text; null means no format.
        /// </summary>
        private CharacterFormat format;
        /// <summary>
        /// True once the current format instance has been handed to a preserved inline, so later
        /// ones get clones.
        /// </summary>
        private bool cloneFormat;
        /// <summary>
        /// List that new inlines go into; replaced by PushInlines and PopInlines.
        /// </summary>
        private IList<Inline> inlines;
        private InlinesPosition inlinesPosition;
        /// <summary>
        /// Null unless StartTrial was called; ResetText alters text only when it is set.
        /// </summary>
        private Random randomGenerator;
        private const string trialMessage = "TRIAL";
        /// <summary>
        /// Paragraph most recently closed by EndParagraph or by a field break; target for
        /// AddHigherLevelInline and EndTableRow.
        /// </summary>
        private Paragraph lastParagraph;
        /// <summary>
        /// Open revisions, innermost on top.
        /// </summary>
        private Stack<InlinesRevisionContext> revisionContextStack = new Stack<InlinesRevisionContext>();

        #endregion

        #region Constructor

        public InlineReadContext(DocumentModel document, BlockReadContext blockContext)
        {
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }
            if (blockContext == null)
            {
                throw new ArgumentNullException("blockContext");
            }
            this.document = document;
            this.emptyFormatData = this.document.FormatCache.EmptyCharacterFormatData;
            this.blockContext = blockContext;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Count of the current list, i.e. the index the next added inline will get; buffered text
        /// is not counted until flushed.
        /// </summary>
        public int NextInlineIndex
        {
            get { return inlines.Count; }
        }

        public int InlineStackLevel
        {
            get { return inlineStackEntries.Count; }
        }

        public Paragraph LastParagraph
        {
            get { return lastParagraph; }
        }

        /// <summary>
        /// Null when no revision is open, which is why the field methods call it with ?.
        /// </summary>
        private InlinesRevisionContext CurrentRevisionContext
        {
            get
            {
                if (revisionContextStack.Count <= 0)
                {
                    return null;
                }
                return revisionContextStack.Peek();
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Out-of-range indexes give null, so GetLastInline on an empty list (index -1) returns
        /// null.
        /// </summary>
        public Inline GetInline(int index)
        {
            if (index < 0 || index >= inlines.Count)
            {
                return null;
            }
            return inlines[index];
        }

        public Inline GetLastInline()
        {
            return GetInline(inlines.Count - 1);
        }

        /// <summary>
        /// Equal formats keep buffering, so the text joins the pending run; a different format
        /// first flushes the buffered text with the old format.
        /// </summary>
        public void SetCharacterFormat(CharacterFormat newFormat)
        {
            if (!IsEqualToCurrentFormat(newFormat))
            {
                ResetText();
                ResetCharacterFormat(newFormat);
            }
        }

        /// <summary>
        /// A null format and a format whose data equals the empty data count as the same, e.g.
        /// format null and newFormat with empty data gives true and no flush.
        /// </summary>
        private bool IsEqualToCurrentFormat(CharacterFormat newFormat)
        {
            if (ReferenceEquals(format, newFormat))
            {
                return true;
            }
            if (format is null)
            {
                return ReferenceEquals(newFormat.Data, emptyFormatData) || emptyFormatData.EqualsData(newFormat.Data);
            }
            if (newFormat is null)
            {
                return ReferenceEquals(format.Data, emptyFormatData) || emptyFormatData.EqualsData(format.Data);
            }
            return format.Data.EqualsData(newFormat.Data);
        }

        /// <summary>
        /// Turns the buffered text into inlines appended to the current list, then clears the
        /// buffer.
        /// </summary>
        private void ResetText()
        {
            int textLength = textBuilder.Length;
            if (textLength > 0)
            {
                // With trial mode on, text of at least five characters outside a field instruction
                // is altered on one call in three, as Next(0, 3) returns 0, 1 or 2.
                if (randomGenerator != null && textLength >= trialMessage.Length && inlinesPosition != InlinesPosition.FieldInstruction && randomGenerator.Next(0, 3) == 0)
                {
                    // The upper bound is exclusive, so for 12 characters position is 0 to 6 and
                    // the overwrite stays within the text; for exactly 5 characters Next(0, 0)
                    // returns 0.
                    int position = randomGenerator.Next(0, textLength - trialMessage.Length);
                    for (int i = 0; i < trialMessage.Length; i++)
                    {
                        textBuilder[i + position] = trialMessage[i];
                    }
                }
                // "\r\n" is replaced before the single characters so it gives one space, not two.
                textBuilder.Replace("\r\n", " ").Replace('\r', ' ').Replace('\n', ' ');
                // The escaping call may split the text into several inlines; all are appended in
                // order.
                foreach (Inline inline in Run.EscapeSpecialCharacters(document, textBuilder.ToString(), format))
                {
                    inlines.Add(inline);
                }
                textBuilder.Length = 0;
            }
        }

        /// <summary>
        /// A new format instance has not been shared yet, so the clone flag starts false.
        /// </summary>
        private void ResetCharacterFormat(CharacterFormat newFormat)
        {
            format = newFormat;
            cloneFormat = false;
        }

        public void AppendText(string text)
        {
            textBuilder.Append(text);
        }

        public void AppendCharacter(char ch)
        {
            textBuilder.Append(ch);
        }

        /// <summary>
        /// Same buffer as normal text; whether it becomes instruction or result text depends only
        /// on the current position.
        /// </summary>
        public void AppendInstructionText(string text)
        {
            textBuilder.Append(text);
        }

        /// <summary>
        /// Places an inline at paragraph level rather than in the current list; returns true only
        /// when it was appended to lastParagraph, false when it was queued or null.
        /// </summary>
        public bool AddHigherLevelInline(Inline inline, bool addToNextParagraph)
        {
            if (inline != null)
            {
                // With no closed paragraph, or when asked for the next one, the inline waits in
                // the orphan queue.
                if (addToNextParagraph || lastParagraph == null)
                {
                    orphanInlines.Add(inline);
                    return false;
                }

                BookmarkEnd bookmarkEnd = null;
                // A bookmark end whose start is still queued goes right after that start, e.g.
                // orphans [Start a, Run] plus End a give [Start a, End a, Run].
                int hyperlinkStartIndex = inline.ElementType == ElementType.BookmarkEnd
                    ? GetOrphanBookmarkStartIndex((bookmarkEnd = (BookmarkEnd)inline).Name)
                    : -1;
                if (hyperlinkStartIndex >= 0)
                {
                    orphanInlines.Insert(hyperlinkStartIndex + 1, inline);
                }
                else
                {
                    // Otherwise the inline ends the last paragraph; a bookmark end placed this way
                    // is flagged as lying after the paragraph.
                    lastParagraph.Inlines.Add(inline);
                    if (bookmarkEnd != null)
                    {
                        bookmarkEnd.IsAfterParagraph = true;
                    }
                    return true; // inline has been added to lastParagraph
                }
            }
            return false;
        }

        /// <summary>
        /// First queued bookmark start with an equal name, or -1.
        /// </summary>
        private int GetOrphanBookmarkStartIndex(string name)
        {
            for (int i = 0; i < orphanInlines.Count; i++)
            {
                Inline inline = orphanInlines[i];
                if (inline.ElementType == ElementType.BookmarkStart && ((BookmarkStart)inline).Name == name)
                {
                    return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// Moves all orphans in queue order and empties the queue, so each is placed once.
        /// </summary>
        private void AddOrphanInlines(InlineCollection destinationInlines)
        {
            if (orphanInlines.Count > 0)
            {
                foreach (Inline inline in orphanInlines)
                {
                    destinationInlines.Add(inline);
                }
                orphanInlines.Clear();
            }
        }

        /// <summary>
        /// Called at the end of content; with no closed paragraph a new empty one is added to the
        /// current blocks to hold the orphans, and if there are no blocks either they stay queued.
        /// </summary>
        public void AddRemainingOrphanInlines()
        {
            if (orphanInlines.Count > 0)
            {
                Paragraph paragraph = lastParagraph;
                if (paragraph == null && blockContext.Blocks != null)
                {
                    blockContext.Blocks.Add(paragraph = new Paragraph(document));
                }
                if (paragraph != null)
                {
                    AddOrphanInlines(paragraph.Inlines);
                }
            }
        }

        /// <summary>
        /// Orphans collected during a row are appended to the last closed paragraph.
        /// </summary>
        public void EndTableRow()
        {
            if (lastParagraph != null)
            {
                AddOrphanInlines(lastParagraph.Inlines);
            }
        }

        /// <summary>
        /// Buffered text is flushed first so it stays in front of the new inline.
        /// </summary>
        public void AddInline(Inline inline)
        {
            if (inline != null)
            {
                ResetText();
                inlines.Add(inline);
            }
        }

        /// <summary>
        /// An open hyperlink is closed first (and dropped if it got no content), so the new
        /// hyperlink is added as a sibling rather than nested.
        /// </summary>
        public void AddHyperlink(Hyperlink hyperlink)
        {
            if (nestedHyperlinks.Count > 0)
            {
                // end the parent hyperlink
                EndInlineContentElement();

                // remove it if empty
                RemoveLastHyperlinkIfEmpty();
            }

            // add the new hyperlink to current parent
            nestedHyperlinks.Push(hyperlink);
            AddInline(hyperlink);
        }

        /// <summary>
        /// Checks the last inline of the current list for the empty hyperlink. If an outer
        /// hyperlink is still open, a content-less clone of it is added and opened, so text after
        /// the inner link continues the outer one: A[x B[y] z] becomes A[x], B[y], A'[z].
        /// </summary>
        public void EndHyperlink()
        {
            // remove the current hyperlink from the current parent if it's empty
            RemoveLastHyperlinkIfEmpty();

            // end the current link
            nestedHyperlinks.Pop();

            if (nestedHyperlinks.Count > 0)
            {
                // start the parent level hyperlink
                Hyperlink parentHyperlink = nestedHyperlinks.Peek().Clone(false);
                AddInline(parentHyperlink);
                BeginInlineContentElement(parentHyperlink.DisplayInlines);
            }
        }

        /// <summary>
        /// Reads the last element of the current list, so the list must not be empty.
        /// </summary>
        private void RemoveLastHyperlinkIfEmpty()
        {
            Inline inline = inlines[inlines.Count - 1];
            if (inline != null && inline.ElementType == ElementType.Hyperlink && ((Hyperlink)inline).DisplayInlines.Count == 0)
            {
                inlines.RemoveAt(inlines.Count - 1);
            }
        }

        /// <summary>
        /// Text in the current font, or with no font given, is simply buffered; a different font
        /// gives its own run with a clone of the current format and the font replaced, e.g. Arial
        /// text with a Symbol-font symbol.
        /// </summary>
        public void AddSymbol(string symbol, string fontName)
        {
            if (string.IsNullOrEmpty(symbol))
            {
                return;
            }
            if (string.IsNullOrEmpty(fontName) || !(format is null) && string.Equals(format.FontName, fontName))
            {
                AppendText(symbol);
            }
            else
            {
                Run run = new Run(document, symbol);
                if (!(format is null))
                {
                    run.CharacterFormat = format.Clone();
                }
                run.CharacterFormat.FontName = fontName;
                AddInline(run);
            }
        }

        /// <summary>
        /// Each inline gets its own clone of the current format; with no format it keeps its
        /// default.
        /// </summary>
        public void AddSpecialCharacter(SpecialCharacterType specialCharacterType)
        {
            SpecialCharacter specialCharacter = new SpecialCharacter(document, specialCharacterType);
            if (!(format is null))
            {
                specialCharacter.CharacterFormat = format.Clone();
            }
            AddInline(specialCharacter);
        }

        public void AddAlignmentTab(AlignmentTab alignmentTab)
        {
            // With no current format the tab gets a null format.
            alignmentTab.CharacterFormat = format?.Clone();
            AddInline(alignmentTab);
        }

        public void AddNote(Note note)
        {
            if (format != null)
            {
                note.CharacterFormat = format.Clone();
            }
            AddInline(note);
        }

        /// <summary>
        /// Flushes the buffered text and clears the format, so following text starts unformatted.
        /// </summary>
        public void EndRun()
        {
            ResetText();
            ResetCharacterFormat(null);
        }

        /// <summary>
        /// EndRun comes first so buffered text lands in the outer list with its own format before
        /// the level changes.
        /// </summary>
        private void PushInlines(InlinesPosition newInlinesPosition, IList<Inline> newInlines)
        {
            EndRun();
            inlineStackEntries.Push(new InlineStackEntry(inlinesPosition, inlines));
            inlinesPosition = newInlinesPosition;
            inlines = newInlines;
        }

        /// <summary>
        /// Leaving a field instruction level also drops that field's entry, matching the push in
        /// BeginField.
        /// </summary>
        private void PopInlines()
        {
            EndRun();
            if (inlinesPosition == InlinesPosition.FieldInstruction)
            {
                fieldStackEntries.Pop();
            }
            InlineStackEntry stackEntry = inlineStackEntries.Pop();
            inlinesPosition = stackEntry.InlinesPosition;
            inlines = stackEntry.Inlines;
        }

        /// <summary>
        /// Opens a paragraph according to the current position and returns it, or null when the
        /// break is turned into a line break inside a field.
        /// </summary>
        public Paragraph BeginParagraph()
        {
            switch (inlinesPosition)
            {
                case InlinesPosition.None:
                // A plain paragraph; queued orphans go to its start.
                case InlinesPosition.Paragraph:
                    {
                        Paragraph paragraph = new Paragraph(document);
                        PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
                        AddOrphanInlines(paragraph.Inlines);
                        return paragraph;
                    }
                case InlinesPosition.FieldInstruction:
                case InlinesPosition.FieldResult:
                    {
                        // Inside a text box, when no field is open or the innermost field was not
                        // begun in a text box, a paragraph is opened over the field level.
                        if (blockContext.Blocks.Parent.ElementType == ElementType.TextBox && (fieldStackEntries.Count == 0 || fieldStackEntries.Peek().BlockParent?.ElementType != ElementType.TextBox))
                        {
                            EndRun();
                            Paragraph paragraph = new Paragraph(document);
                            PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
                            return paragraph;
                        }

                        // A field result list is an InlineCollection whose parent is the field; an
                        // instruction list is a plain list, so the field is null there.
                        Field field = (inlines as InlineCollection)?.Parent as Field;
                        if (inlinesPosition == InlinesPosition.FieldResult && IsBreakableField(field))
                        {
                            return BreakFieldIntoNextParagraph(field);
                        }

                        // Android Word incorrectly breaks out of a field code into a new paragraph. In the word processing mode
                        // this kind of field interruption is not supported, so we simply convert the paragraph break to a line break
                        AddInline(new SpecialCharacter(document, SpecialCharacterType.LineBreak));
                        return null;
                    }
                // An inline element may only hold a paragraph when the blocks belong to a table
                // cell, text box or block content control.
                case InlinesPosition.InlineContentElement:
                    {
                        switch (blockContext.Blocks.Parent.ElementType)
                        {
                            case ElementType.TableCell:
                            case ElementType.TextBox:
                            case ElementType.BlockContentControl:
                                {
                                    EndRun();
                                    Paragraph paragraph = new Paragraph(document);
                                    PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
                                    return paragraph;
                                }
                            default:
                                throw new InvalidOperationException(); // should never happen
                        }
                    }
                default:
                    throw new InvalidOperationException(); // should never happen
            }
        }

        /// <summary>
        /// Only hyperlink fields may continue into the next paragraph.
        /// </summary>
        private static bool IsBreakableField(Field field)
        {
            return field != null && field.FieldType == FieldType.Hyperlink;
        }

        /// <summary>
        /// Marks the field as continued and closes it, closes the paragraph as EndParagraph does,
        /// opens a new paragraph with the orphans, then reopens a content-less clone of the field
        /// in result position with the field's format so further result text stays linked.
        /// </summary>
        private Paragraph BreakFieldIntoNextParagraph(Field field)
        {
            field.IsContinuedIntoNextParagraph = true;
            EndField();
            lastParagraph = (Paragraph)((InlineCollection)inlines).Parent;
            if (!(lastParagraph.Parent is TextBox))
            {
                blockContext.Blocks.Add(lastParagraph);
            }
            PopInlines();
            Paragraph paragraph = new Paragraph(document);
            PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
            AddOrphanInlines(paragraph.Inlines);
            Field fieldInSecondParagraph = field.Clone(false);
            PushInlines(InlinesPosition.FieldResult, fieldInSecondParagraph.ResultInlines);
            SetCharacterFormat(field.CharacterFormat.Clone());
            return paragraph;
        }

        /// <summary>
        /// Inside a field the paragraph stays open, matching BeginParagraph, which adds a line
        /// break there instead of a new paragraph.
        /// </summary>
        public void EndParagraph()
        {
            switch (inlinesPosition)
            {
                case InlinesPosition.Paragraph:
                    lastParagraph = (Paragraph)((InlineCollection)inlines).Parent;
                    // A paragraph whose parent is already a text box is not added to the blocks
                    // again.
                    if (!(lastParagraph.Parent is TextBox))
                    {
                        blockContext.Blocks.Add(lastParagraph);
                    }
                    PopInlines();
                    return;
                case InlinesPosition.FieldInstruction:
                case InlinesPosition.FieldResult:
                    return;
                default:
                    throw new InvalidOperationException(); // should never happen
            }
        }

        /// <summary>
        /// Unwinds every open level before a table or block content control, each PopInlines
        /// flushing buffered text into its level; under a text box nothing is unwound.
        /// </summary>
        public void BeginTableOrBlockContentControl()
        {
            if (blockContext != null && blockContext.IsUnderTextBox)
            {
                return;
            }
            while (inlinesPosition != InlinesPosition.None)
            {
                PopInlines();
            }
        }

        public void BeginInlineContentElement(InlineCollection elementInlines)
        {
            PushInlines(InlinesPosition.InlineContentElement, elementInlines);
        }

        public void EndInlineContentElement()
        {
            if (inlinesPosition == InlinesPosition.InlineContentElement)
            {
                PopInlines();
            }
            else
            {
                throw new InvalidOperationException(); // should never happen
            }
        }

        /// <summary>
        /// Records the flags, the format in effect at field start and the block parent (used by
        /// BeginParagraph's text box check); instruction inlines go to a plain list that
        /// CreateField parses later.
        /// </summary>
        public void BeginField(bool isDirty, bool isLocked, FormFieldData formData, string customData)
        {
            fieldStackEntries.Push(new FieldStackEntry(isDirty, isLocked, formData, customData, format, blockContext.Blocks.Parent));
            PushInlines(InlinesPosition.FieldInstruction, new List<Inline>());
            CurrentRevisionContext?.FieldBegun();
        }

        /// <summary>
        /// Joins the text of leading runs up to the first space or quote, skipping special
        /// characters; any other inline gives false. Outputs the run index and character count
        /// where the word ends, e.g. ["HYPER", "LINK \"x\""] gives "HYPERLINK", run 1, length 4.
        /// </summary>
        private static bool TryGetFirstFieldInstructionWord(IList<Inline> instructionInlines, out string firstWord, out int firstWordEndRunIndex, out int firstWordEndTextLength)
        {
            firstWord = string.Empty;
            firstWordEndRunIndex = -1;
            firstWordEndTextLength = -1;
            for (int i = 0; i < instructionInlines.Count; i++)
            {
                if (instructionInlines[i].ElementType == ElementType.Run)
                {
                    Run run = (Run)instructionInlines[i];
                    if (i == 0)
                    {
                        // Leading whitespace is removed from the first run itself; a leading "="
                        // is a word of its own.
                        run.Text = run.Text.TrimStart();
                        if (run.Text.StartsWith("=", StringComparison.OrdinalIgnoreCase))
                        {
                            firstWord = "=";
                            firstWordEndRunIndex = 0;
                            firstWordEndTextLength = 1;
                            return true;
                        }
                    }
                    string text = run.Text;
                    int spaceIndex = text.IndexOfAny(new[] { ' ', '"' });
                    if (spaceIndex >= 0)
                    {
                        firstWord += text.Substring(0, spaceIndex);
                        firstWordEndRunIndex = i;
                        firstWordEndTextLength = spaceIndex;
                        return true;
                    }
                    else
                    {
                        firstWord += text;
                    }
                }
                else if (instructionInlines[i].ElementType != ElementType.SpecialCharacter)
                {
                    return false;
                }
            }
            // With no delimiter the word runs to the end of the last inline; an empty list gives
            // false.
            if (instructionInlines.Count > 0)
            {
                firstWordEndRunIndex = instructionInlines.Count - 1;
                firstWordEndTextLength = ((Run)instructionInlines[firstWordEndRunIndex]).Text.Length;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Removes a leading bookmark start, picks the field type from the first word and copies
        /// the recorded flags; when no word is found all instruction inlines stay in an Unknown
        /// field with no format set.
        /// </summary>
        private static Field CreateField(DocumentModel document, IList<Inline> instructionInlines, FieldStackEntry fieldStackEntry, out BookmarkStart beginningBookmarkStart)
        {
            beginningBookmarkStart = GetAndRemoveBeginningBookmarkStart(instructionInlines);
            string firstWord;
            int firstWordEndRunIndex, firstWordEndTextLength;
            if (TryGetFirstFieldInstructionWord(instructionInlines, out firstWord, out firstWordEndRunIndex, out firstWordEndTextLength))
            {
                FieldType fieldType = OpenXmlConvert.ToFieldType(firstWord);
                Field field = new Field(document, fieldType)
                {
                    IsDirty = fieldStackEntry.IsDirty,
                    IsLocked = fieldStackEntry.IsLocked,
                    FormData = fieldStackEntry.FormData,
                    PreservedCustomData = fieldStackEntry.CustomData
                };
                // The format recorded at BeginField wins; without one the first instruction run's
                // format is used.
                field.CharacterFormat = (fieldStackEntry.Format ?? ((Run)instructionInlines[0]).CharacterFormat).Clone();
                int firstInlineIndex = 0;
                Run firstWordEndRun = (Run)instructionInlines[firstWordEndRunIndex];
                // For a known type the keyword is dropped: if it ended at the end of its run,
                // instructions start at the next inline; else that run keeps only the trimmed
                // rest, e.g. "HYPERLINK \"x\"" keeps "\"x\"", and an empty rest skips the run.
                // Unknown types keep the word.
                if (fieldType != FieldType.Unknown)
                {
                    if (firstWordEndTextLength == firstWordEndRun.Text.Length)
                    {
                        firstInlineIndex = firstWordEndRunIndex + 1;
                    }
                    else
                    {
                        firstWordEndRun.Text = firstWordEndRun.Text.Substring(firstWordEndTextLength).TrimStart();
                        firstInlineIndex = string.IsNullOrEmpty(firstWordEndRun.Text) ? firstWordEndRunIndex + 1 : firstWordEndRunIndex;
                    }
                }
                for (int i = firstInlineIndex; i < instructionInlines.Count; i++)
                {
                    if (i == firstInlineIndex && instructionInlines[i].ElementType == ElementType.Run)
                    {
                        Run run = (Run)instructionInlines[i];
                        run.Text = run.Text.TrimStart();
                    }
                    field.InstructionInlines.Add(instructionInlines[i]);
                }
                return field;
            }
            return new Field(document, FieldType.Unknown, instructionInlines)
            {
                IsDirty = fieldStackEntry.IsDirty,
                IsLocked = fieldStackEntry.IsLocked,
                FormData = fieldStackEntry.FormData,
                PreservedCustomData = fieldStackEntry.CustomData
            };
        }

        /// <summary>
        /// Skips whitespace-only runs; a bookmark start found before any other content is removed
        /// and returned, and anything else ends the search with null.
        /// </summary>
        private static BookmarkStart GetAndRemoveBeginningBookmarkStart(IList<Inline> instructionInlines)
        {
            for (int i = 0; i < instructionInlines.Count; i++)
            {
                Inline inline = instructionInlines[i];
                switch (inline.ElementType)
                {
                    case ElementType.BookmarkStart:
                        instructionInlines.RemoveAt(i);
                        return (BookmarkStart)inline;
                    case ElementType.Run:
                        if (!string.IsNullOrEmpty(((Run)inline).Text.Trim()))
                        {
                            return null;
                        }
                        break;
                    default:
                        return null;
                }
            }
            return null;
        }

        private Field CreateField(out BookmarkStart beginningBookmarkStart)
        {
            // Buffered instruction text is flushed first so the parser sees it.
            ResetText();
            return CreateField(document, inlines, fieldStackEntries.Peek(), out beginningBookmarkStart);
        }

        private Field CreateFieldAndPopInstructionInlines()
        {
            BookmarkStart beginningBookmarkStart;
            Field field = this.CreateField(out beginningBookmarkStart);
            PopInlines();
            // The bookmark start goes to the outer list before the caller adds the field, so it
            // precedes the field.
            if (beginningBookmarkStart != null)
            {
                inlines.Add(beginningBookmarkStart);
            }
            return field;
        }

        /// <summary>
        /// Only acts in instruction position, so a separator seen in any other position is ignored.
        /// </summary>
        public void SeparateField()
        {
            if (inlinesPosition == InlinesPosition.FieldInstruction)
            {
                // Kept before the pop, because PopInlines ends the run and clears the format.
                var originalFormat = format;
                Field field = CreateFieldAndPopInstructionInlines();
                // Field types handled as a table of entries are not kept as fields: the entries
                // become the block target, and EndField later adds the table to the outer blocks.
                if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
                {
                    if (blockContext.Blocks.Parent.ElementType != ElementType.TableOfEntries)
                    {
                        TableOfEntries tableOfEntries = new TableOfEntries(document, field.FieldType, field.GetInstructionText())
                        {
                            IsDirty = field.IsDirty,
                            IsLocked = field.IsLocked
                        };
                        blockContext.BeginBlockContent(tableOfEntries.Entries);
                    }
                }
                else
                {
                    PushInlines(InlinesPosition.FieldResult, field.ResultInlines);
                    // make sure the result inlines have the same character format set as the original runs (not necessarily the merged ones)
                    SetCharacterFormat(originalFormat);
                }
                CurrentRevisionContext?.FieldSeparated();
            }
        }

        /// <summary>
        /// Closes the open field: a field without separator is built now; a field with a result is
        /// appended to the outer list only now; a table of entries is closed and added.
        /// </summary>
        public void EndField()
        {
            if (inlinesPosition == InlinesPosition.FieldInstruction)
            {
                Field field = CreateFieldAndPopInstructionInlines();
                if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
                {
                    blockContext.Blocks.Add(new TableOfEntries(document, field.FieldType, field.GetInstructionText())
                    {
                        IsDirty = field.IsDirty,
                        IsLocked = field.IsLocked
                    });
                }
                else
                {
                    // A field with no separator has no result inlines and is added as is.
                    inlines.Add(field);
                }
                CurrentRevisionContext?.FieldEnded();
            }
            else if (inlinesPosition == InlinesPosition.FieldResult)
            {
                // The result list's parent is the field created at the separator or by
                // BreakFieldIntoNextParagraph.
                Field field = (Field)((InlineCollection)inlines).Parent;
                PopInlines();
                inlines.Add(field);
                CurrentRevisionContext?.FieldEnded();
            }
            else if (blockContext.Blocks != null && blockContext.Blocks.Parent.ElementType == ElementType.TableOfEntries)
            {
                TableOfEntries tableOfEntries = (TableOfEntries)blockContext.Blocks.Parent;
                if (inlines.Count > 0 || textBuilder.Length > 0)
                {
                    // a WORD-processor-generated Toc field ends without a paragraph end -> add paragraph
                    EndParagraph();
                    BeginParagraph();
                }
                // Block content is ended before the add, so the table goes into the outer
                // collection and not into its own entries.
                blockContext.EndBlockContent();
                blockContext.Blocks.Add(tableOfEntries);
            }
        }

        /// <summary>
        /// Nothing is set when there is no format or its data is empty. The first preserved inline
        /// takes the format instance itself and later ones get clones, until a new format resets
        /// the flag.
        /// </summary>
        public void SetPreservedInlineFormat(PreservedInline preservedInline)
        {
            if (format is null || ReferenceEquals(format.Data, emptyFormatData))
            {
                return;
            }
            if (cloneFormat)
            {
                preservedInline.CharacterFormat = format.Clone();
            }
            else
            {
                preservedInline.CharacterFormat = format;
                cloneFormat = true;
            }
        }

        public void StartTrial()
        {
            randomGenerator = new Random();
        }

        /// <summary>
        /// Buffered text before the revision is flushed first so it is not marked; the factory
        /// gives each marked inline a fresh revision with the template's type, author and date.
        /// </summary>
        public void StartInlineRevision(Revision revisionTemplate)
        {
            EndRun();
            revisionContextStack.Push(new InlinesRevisionContext(this, () => new Revision(revisionTemplate.RevisionType)
            {
                Author = revisionTemplate.Author,
                Date = revisionTemplate.Date,
            }));
        }

        public void EndInlineRevision()
        {
            // Flushing first makes the buffered text part of the revision before everything added
            // since it started is marked.
            EndRun();
            revisionContextStack.Pop().End();
        }


        #endregion

        #region InlineStackEntry struct

        /// <summary>
        /// Position and list of one nesting level, also used to record the list a revision watches.
        /// </summary>
        private struct InlineStackEntry
        {
            private readonly InlinesPosition inlinesPosition;
            private readonly IList<Inline> inlines;

            public InlineStackEntry(InlinesPosition inlinesPosition, IList<Inline> inlines)
            {
                this.inlinesPosition = inlinesPosition;
                this.inlines = inlines;
            }

            public InlinesPosition InlinesPosition
            {
                get { return this.inlinesPosition; }
            }

            public IList<Inline> Inlines
            {
                get { return this.inlines; }
            }
        }

        #endregion

        #region FieldStackEntry struct

        /// <summary>
        /// Field attributes from BeginField, held until the instruction is parsed.
        /// </summary>
        private struct FieldStackEntry
        {
            private readonly bool isDirty;
            private readonly bool isLocked;
            private readonly FormFieldData formData;
            private readonly string customData;
            private readonly CharacterFormat format;
            private readonly Element blockParent;

            public FieldStackEntry(bool isDirty, bool isLocked, FormFieldData formData, string customData, CharacterFormat format, Element blockParent)
            {
                this.isDirty = isDirty;
                this.isLocked = isLocked;
                this.formData = formData;
                this.customData = customData;
                this.format = format;
                this.blockParent = blockParent;
            }

            public bool IsDirty
            {
                get { return this.isDirty; }
            }

            public bool IsLocked
            {
                get { return this.isLocked; }
            }

            public FormFieldData FormData
            {
                get { return this.formData; }
            }

            public string CustomData
            {
                get { return this.customData; }
            }

            public CharacterFormat Format
            {
                get { return this.format; }
            }

            public Element BlockParent
            {
                get { return this.blockParent; }
            }
        }

        #endregion

        /// <summary>
        /// Records (list, start index) pairs; every inline added to a recorded list after its start
        /// index is marked. A stack is needed because field begin, separate and end switch the
        /// current list.
        /// </summary>
        private class InlinesRevisionContext
        {
            private readonly InlineReadContext inlineReadContext;
            private readonly Func<Revision> revisionFactory;
            private Stack<InlineStackEntryPosition> stack = new Stack<InlineStackEntryPosition>();

            public InlinesRevisionContext(InlineReadContext inlineReadContext, Func<Revision> revisionFactory)
            {
                this.inlineReadContext = inlineReadContext;
                this.revisionFactory = revisionFactory;
                PushCurrentInlines();
            }

            /// <summary>
            /// Called after BeginField pushed the instruction list; it is recorded only when the
            /// field began directly in the recorded list.
            /// </summary>
            public void FieldBegun()
            {
                if (!AreCurrentInlinesDirectChildOfPreviousInlines())
                {
                    return;
                }
                PushCurrentInlines();
            }

            /// <summary>
            /// Marks the instruction inlines, then records the result list just pushed by
            /// SeparateField from its current count.
            /// </summary>
            public void FieldSeparated()
            {
                Revise(stack.Pop(), revisionFactory);
                PushCurrentInlines();
            }

            /// <summary>
            /// Marks the result inlines; the outer list is then recorded unless it is already on
            /// top.
            /// </summary>
            public void FieldEnded()
            {
                Revise(stack.Pop(), revisionFactory);
                PushCurrentInlines();
            }

            /// <summary>
            /// The position is the current count, so only inlines added later are marked; the same
            /// list is not pushed twice in a row.
            /// </summary>
            private void PushCurrentInlines()
            {
                if (stack.Count == 0 || stack.Peek().InlineStackEntry.Inlines != inlineReadContext.inlines)
                {
                    stack.Push(new InlineStackEntryPosition(new InlineStackEntry(inlineReadContext.inlinesPosition, inlineReadContext.inlines), inlineReadContext.inlines.Count));
                }
            }

            /// <summary>
            /// Lists are compared by reference.
            /// </summary>
            private bool AreCurrentInlinesDirectChildOfPreviousInlines()
            {
                InlineStackEntry lastInlineStackEntry = inlineReadContext.inlineStackEntries.Peek();
                InlineStackEntry previousEntry = stack.Peek().InlineStackEntry;
                return lastInlineStackEntry.Inlines == previousEntry.Inlines;
            }

            /// <summary>
            /// Marks every recorded list, innermost first.
            /// </summary>
            public void End()
            {
                while (stack.Count > 0)
                {
                    InlineStackEntryPosition inlineStackEntryPosition = stack.Pop();
                    Revise(inlineStackEntryPosition, revisionFactory);
                }
            }

            /// <summary>
            /// Inlines from the recorded position on are marked, e.g. position 2 in five inlines
            /// marks indices 2 to 4. An inline that already has a revision keeps it and the new one
            /// is added to its outer revisions.
            /// </summary>
            private void Revise(InlineStackEntryPosition inlineStackEntryPosition, Func<Revision> revisionFactory)
            {
                foreach (Inline inline in inlineStackEntryPosition.InlineStackEntry.Inlines.Skip(inlineStackEntryPosition.Position))
                {
                    if (inline.Revision == null)
                    {
                        inline.Revision = revisionFactory();
                    }
                    else
                    {
                        inline.Revision.PreservedOuterRevisions.Add(revisionFactory());
                    }
                    Field field = inline as Field;
                    if (field != null)
                    {
                        // When all instruction and result inlines carry revisions, those inner
                        // revisions are cleared and the revision stays on the field alone.
                        if (field.InstructionInlines.All(i => i.Revision != null))
                        {
                            if (field.ResultInlines.All(i => i.Revision != null))
                            {
                                foreach (Inline subInline in field.InstructionInlines)
                                {
                                    subInline.Revision = null;
                                }
                                foreach (Inline subInline in field.ResultInlines)
                                {
                                    subInline.Revision = null;
                                }
                            }
                        }
                    }
                }
            }

            private readonly struct InlineStackEntryPosition
            {
                public InlineStackEntry InlineStackEntry { get; }

                public int Position { get; }

                public InlineStackEntryPosition(InlineStackEntry inlineStackEntry, int position)
                {
                    this.InlineStackEntry = inlineStackEntry;
                    this.Position = position;
                }
            }
        }

        /// <summary>
        /// None means no paragraph or other level is open.
        /// </summary>
        private enum InlinesPosition
        {
            None,
            Paragraph,
            InlineContentElement,
            FieldInstruction,
            FieldResult,
        }
    }
}
