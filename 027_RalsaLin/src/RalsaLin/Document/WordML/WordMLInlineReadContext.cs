/*
 * Builds the inline content of paragraphs while WordML is read. The current target list and its
 * kind (paragraph, inline content element, field instruction or field result) sit on top of a
 * stack of saved containers. Text collects in a buffer and becomes runs in the current character
 * format only when the format changes, an inline is added, or the run or container ends. Field
 * instructions collect in a detached list and become a Field, or a TableOfEntries block for
 * supported types, on separate or end. Inlines that arrive between paragraphs are held as orphans
 * until a paragraph can take them. Nested hyperlinks are flattened into sibling hyperlinks.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLInlineReadContext
    {
        private readonly DocumentModel document;
        /// <summary>
        /// Cached empty format data, used so a null current format compares equal to an explicitly
        /// empty one.
        /// </summary>
        private readonly CharacterFormatData emptyFormatData;
        private readonly WordMLBlockReadContext blockContext;
        /// <summary>
        /// Format that buffered text will be written with. EndRun sets it to null.
        /// </summary>
        private CharacterFormat format;
        /// <summary>
        /// List that receives inlines at the current stack level. It is null until the first push,
        /// so NextInlineIndex and GetInline need an open container.
        /// </summary>
        private IList<Inline> inlines;
        /// <summary>
        /// Kind of container that inlines belongs to. It starts as None, meaning nothing is open.
        /// </summary>
        private InlinesPosition inlinesPosition;

        /// <summary>
        /// Outer containers saved by PushInlines and restored in last-in, first-out order by
        /// PopInlines.
        /// </summary>
        private readonly Stack<InlineStackEntry> inlineStackEntries = new Stack<InlineStackEntry>();
        /// <summary>
        /// One entry per field whose instruction is being read. BeginField pushes it, and it is
        /// popped whenever a FieldInstruction level is popped.
        /// </summary>
        private readonly Stack<FieldStackEntry> fieldStackEntries = new Stack<FieldStackEntry>();

        /// <summary>
        /// Pending text not yet turned into runs.
        /// </summary>
        private readonly StringBuilder textBuilder = new StringBuilder();

        /// <summary>
        /// Stays null until StartTrial is called; only then is the trial marker written into text.
        /// </summary>
        private Random randomGenerator;
        private const string trialMessage = "TRIAL";

        /// <summary>
        /// Last paragraph that was completed and added to block content. Higher-level inlines that
        /// arrive afterwards are attached to it.
        /// </summary>
        private Paragraph lastParagraph;
        /// <summary>
        /// Inlines read outside any paragraph, waiting for the next or last paragraph.
        /// </summary>
        private readonly List<Inline> orphanInlines = new List<Inline>();

        /// <summary>
        /// Hyperlinks that are currently open, innermost on top.
        /// </summary>
        private readonly Stack<Hyperlink> nestedHyperlinks = new Stack<Hyperlink>();

        public WordMLInlineReadContext(DocumentModel document, WordMLBlockReadContext blockContext)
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

        public int NextInlineIndex
        {
            get
            {
                return inlines.Count;
            }
        }

        public int InlineStackLevel
        {
            get
            {
                return inlineStackEntries.Count;
            }
        }

        public Paragraph LastParagraph
        {
            get
            {
                return lastParagraph; 
            }
        }
        
        /// <summary>
        /// Out-of-range indexes return null instead of throwing. For example, GetLastInline on an
        /// empty list asks for index -1 and gets null.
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
        /// When the format is equal, the buffer keeps growing, so adjacent text with the same look
        /// becomes one run. Otherwise the pending text is flushed with the old format before the
        /// switch.
        /// </summary>
        public void SetCharacterFormat(CharacterFormat newFormat)
        {
            if (IsEqualToCurrentFormat(newFormat))
            {
                return;
            }

            ResetText();
            ResetCharacterFormat(newFormat);
        }

        /// <summary>
        /// A null on either side is compared against the empty format data. So a null current
        /// format and an explicitly empty new format count as equal and do not split the text.
        /// </summary>
        private bool IsEqualToCurrentFormat(CharacterFormat newFormat)
        {
            if (object.ReferenceEquals(format, newFormat))
            {
                return true;
            }

            if (format == null)
            {
                return object.ReferenceEquals(newFormat.Data, emptyFormatData) || emptyFormatData.EqualsData(newFormat.Data);
            }

            if (newFormat == null)
            {
                return object.ReferenceEquals(format.Data, emptyFormatData) || emptyFormatData.EqualsData(format.Data);
            }

            return format.Data.EqualsData(newFormat.Data);
        }

        private void ResetText()
        {
            int textLength = textBuilder.Length;
            if (textLength > 0)
            {
                // The marker is applied only when the buffer is at least as long as the marker and
                // the text is not field instruction text, which keeps field codes intact. Then,
                // with a one-in-three draw, the marker overwrites the buffer at a random start.
                // For a 12-character buffer, Next(0, 7) picks a start from 0 to 6.
                if (randomGenerator != null && textLength >= trialMessage.Length && inlinesPosition != InlinesPosition.FieldInstruction)
                {
                    if (randomGenerator.Next(0, 3) == 0)
                    {
                        int startIndex = randomGenerator.Next(0, textLength - trialMessage.Length);
                        for (int i = 0; i < trialMessage.Length; i++)
                        {
                            textBuilder[i + startIndex] = trialMessage[i];
                        }
                    }
                }

                // Line breaks become spaces. The two-character sequence is replaced first so that
                // CR followed by LF gives one space, not two.
                textBuilder
                    .Replace("\r\n", " ")
                    .Replace('\r', ' ')
                    .Replace('\n', ' ');
                // Escaping may split the text into several inlines. They are added in order, and
                // all of them use the current format.
                foreach (Inline inline in Run.EscapeSpecialCharacters(document, textBuilder.ToString(), format))
                {
                    inlines.Add(inline);
                }
                // Clearing the buffer here stops the same text from being written twice.
                textBuilder.Length = 0;
            }
        }

        private void ResetCharacterFormat(CharacterFormat newFormat)
        {
            format = newFormat;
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
        /// Instruction text uses the same buffer as ordinary text. Only the current position marks
        /// it as instruction text when it is flushed.
        /// </summary>
        public void AppendInstructionText(string text)
        {
            textBuilder.Append(text);
        }

        /// <summary>
        /// Places an inline that was read at block level. It becomes an orphan when
        /// addToNextParagraph is set or no paragraph has been completed yet. A BookmarkEnd whose
        /// start is still waiting among the orphans is inserted right after that start, so the pair
        /// moves together into the next paragraph. Returns true only when the inline was appended
        /// to the last paragraph.
        /// </summary>
        public bool AddHigherLevelInline(Inline inline, bool addToNextParagraph)
        {
            if (inline == null)
            {
                return false;
            }

            if (addToNextParagraph || lastParagraph == null)
            {
                orphanInlines.Add(inline);
            }
            else
            {
                BookmarkEnd bookmarkEnd = null;

                int startIndex = inline.ElementType == ElementType.BookmarkEnd ? GetOrphanBookmarkStartIndex((bookmarkEnd = (BookmarkEnd)inline).Name) : -1;
                if (startIndex >= 0)
                {
                    orphanInlines.Insert(startIndex + 1, inline);
                }
                else
                {
                    lastParagraph.Inlines.Add(inline);
                    if (bookmarkEnd != null)
                    {
                        // Marks the end as sitting after the paragraph's own content.
                        bookmarkEnd.IsAfterParagraph = true;
                    }

                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Returns the index of the first waiting BookmarkStart with this name, or -1 if there is
        /// none.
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
        /// Moves the orphans in their original order and then clears the list, so each orphan is
        /// placed only once.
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
        /// Leftover orphans go into the last paragraph. If there is no last paragraph, a new
        /// paragraph is appended to the block content to hold them. If there is no block collection
        /// either, they stay pending.
        /// </summary>
        public void AddRemainingOrphanInlines()
        {
            if (orphanInlines.Count > 0)
            {
                Paragraph paragraph = lastParagraph;
                if (paragraph == null && this.blockContext.Blocks != null)
                {
                    this.blockContext.Blocks.Add(paragraph = new Paragraph(document));
                }

                if (paragraph != null)
                {
                    AddOrphanInlines(paragraph.Inlines);
                }
            }
        }

        /// <summary>
        /// Flushes pending orphans into the last paragraph, so they do not reach whatever paragraph
        /// is begun next.
        /// </summary>
        public void EndTableRow()
        {
            if (lastParagraph != null)
            {
                AddOrphanInlines(lastParagraph.Inlines);
            }
        }

        /// <summary>
        /// Pending text is flushed first, so it comes before the new inline in the list.
        /// </summary>
        public void AddInline(Inline inline)
        {
            if (inline == null)
            {
                return;
            }

            ResetText();
            inlines.Add(inline);
        }

        /// <summary>
        /// An open hyperlink is closed before the new one starts. Its content element is ended and,
        /// if it received no display inlines, it is removed. The new link is then pushed and added
        /// as a sibling in the outer list.
        /// </summary>
        public void AddHyperlink(Hyperlink hyperlink)
        {
            if (nestedHyperlinks.Count > 0)
            {
                EndInlineContentElement();
                RemoveLastHyperlinkIfEmpty();
            }

            nestedHyperlinks.Push(hyperlink);
            AddInline(hyperlink);
        }

        /// <summary>
        /// Removes the inner link if it is empty and pops it. If an outer link is still open, a
        /// shallow clone of the outer link is added and becomes the current container, so later
        /// text stays inside the outer link. For example, A[x B[y] z] becomes A[x], B[y], A'[z].
        /// </summary>
        public void EndHyperlink()
        {
            RemoveLastHyperlinkIfEmpty();

            nestedHyperlinks.Pop();
            if (nestedHyperlinks.Count > 0)
            {
                Hyperlink duplicateHyperlink = nestedHyperlinks.Peek().Clone(false);
                AddInline(duplicateHyperlink);
                BeginInlineContentElement(duplicateHyperlink.DisplayInlines);
            }
        }

        /// <summary>
        /// Checks only the final inline of the current list.
        /// </summary>
        private void RemoveLastHyperlinkIfEmpty()
        {
            Inline lastInline = inlines[inlines.Count - 1];
            if (lastInline != null && lastInline.ElementType == ElementType.Hyperlink && ((Hyperlink)lastInline).DisplayInlines.Count == 0)
            {
                inlines.RemoveAt(inlines.Count - 1);
            }
        }

        /// <summary>
        /// An empty symbol is ignored. With no font, or the same font as the current format, the
        /// symbol joins the buffered text. Otherwise it gets its own run with a copy of the current
        /// format and the symbol font.
        /// </summary>
        public void AddSymbol(string symbol, string fontName)
        {
            if (string.IsNullOrEmpty(symbol))
            {
                return;
            }

            if (string.IsNullOrEmpty(fontName) || (format != null && string.Equals(format.FontName, fontName, StringComparison.Ordinal)))
            {
                AppendText(symbol);
            }
            else
            {
                var symbolRun = new Run(document, symbol);
                if (format != null)
                {
                    // Cloning keeps the font override from changing the shared current format.
                    symbolRun.CharacterFormat = format.Clone();
                }
                symbolRun.CharacterFormat.FontName = fontName;
                AddInline(symbolRun);
            }
        }

        /// <summary>
        /// A special character always becomes its own inline, carrying a copy of the current
        /// format.
        /// </summary>
        public void AddSpecialCharacter(SpecialCharacterType specialCharacterType)
        {
            var specialCharacter = new SpecialCharacter(document, specialCharacterType);
            if (format != null)
            {
                specialCharacter.CharacterFormat = format.Clone();
            }
            AddInline(specialCharacter);
        }

        /// <summary>
        /// After this, text needs a new SetCharacterFormat call; until then it is flushed with a
        /// null format.
        /// </summary>
        public void EndRun()
        {
            ResetText();
            ResetCharacterFormat(null);
        }

        /// <summary>
        /// EndRun comes first, so pending text goes to the outgoing list with its own format before
        /// the target changes.
        /// </summary>
        private void PushInlines(InlinesPosition newInlinesPosition, IList<Inline> newInlines)
        {
            EndRun();
            inlineStackEntries.Push(new InlineStackEntry(inlinesPosition, inlines));
            inlinesPosition = newInlinesPosition;
            inlines = newInlines;
        }

        /// <summary>
        /// Popping a field-instruction level also pops its field entry, which keeps the two stacks
        /// in step.
        /// </summary>
        private void PopInlines()
        {
            EndRun();
            if (inlinesPosition == InlinesPosition.FieldInstruction)
            {
                fieldStackEntries.Pop();
            }
            InlineStackEntry topStackEntry = inlineStackEntries.Pop();
            inlinesPosition = topStackEntry.InlinesPosition;
            inlines = topStackEntry.Inlines;
        }
        
        /// <summary>
        /// At top level or inside a paragraph, a new paragraph is pushed and takes any orphans.
        /// Inside a field within a text box, a real paragraph is opened when no field is open or
        /// the innermost field began outside a text box. Otherwise a hyperlink field result is
        /// split across paragraphs, and any other field gets a line break and returns null. Inside
        /// an inline content element, a paragraph is allowed only under a table cell, text box or
        /// block content control; anything else throws.
        /// </summary>
        public Paragraph BeginParagraph()
        {
            switch(inlinesPosition)
            {
                case InlinesPosition.None:
                case InlinesPosition.Paragraph:
                    var paragraph = new Paragraph(document);
                    PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
                    AddOrphanInlines(paragraph.Inlines);
                    return paragraph;

                case InlinesPosition.FieldInstruction:
                case InlinesPosition.FieldResult:
                    if (this.blockContext.Blocks.Parent.ElementType == ElementType.TextBox)
                    {
                        // The null-conditional access treats a field entry with no block parent as
                        // not being in a text box.
                        if (this.fieldStackEntries.Count == 0 || this.fieldStackEntries.Peek().BlockParent?.ElementType != ElementType.TextBox)
                        {
                            EndRun();
                            paragraph = new Paragraph(document);
                            PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
                            return paragraph;
                        }
                    }

                    // This is null when the current list is not a field's InlineCollection, and
                    // such a list is treated as not breakable.
                    var field = (inlines as InlineCollection)?.Parent as Field;
                    if (inlinesPosition == InlinesPosition.FieldResult && IsBreakableField(field))
                    {
                        return BreakFieldIntoNextParagraph(field);
                    }
                    else
                    {
                        AddInline(new SpecialCharacter(document, SpecialCharacterType.LineBreak));
                        return null;
                    }

                case InlinesPosition.InlineContentElement:
                default:
                    switch (blockContext.Blocks.Parent.ElementType)
                    {
                        case ElementType.TableCell:
                        case ElementType.TextBox:
                        case ElementType.BlockContentControl:
                            EndRun();
                            paragraph = new Paragraph(document);
                            PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
                            return paragraph;

                        default:
                            throw new InvalidOperationException();
                    }
            }
        }

        private static bool IsBreakableField(Field field)
        {
            return field != null && field.FieldType == FieldType.Hyperlink;
        }

        /// <summary>
        /// Marks the original field as continued, and EndField closes it into its paragraph. That
        /// paragraph is then completed the same way EndParagraph does it. A new paragraph opens and
        /// takes the orphans. A shallow clone of the field has its result pushed with the field's
        /// format reapplied, so the rest of the result continues there; the clone joins the
        /// paragraph when a later EndField pops this result level.
        /// </summary>
        private Paragraph BreakFieldIntoNextParagraph(Field field)
        {
            field.IsContinuedIntoNextParagraph = true;
            EndField();
            lastParagraph = (Paragraph)((InlineCollection)this.inlines).Parent;
            // A paragraph whose parent is a TextBox is not added to the block content.
            if ((lastParagraph.Parent as TextBox) == null)
            {
                this.blockContext.Blocks.Add(lastParagraph);
            }
            PopInlines();

            var paragraph = new Paragraph(document);
            PushInlines(InlinesPosition.Paragraph, paragraph.Inlines);
            AddOrphanInlines(paragraph.Inlines);

            Field newField = field.Clone(false);
            PushInlines(InlinesPosition.FieldResult, newField.ResultInlines);
            SetCharacterFormat(field.CharacterFormat.Clone());
            return paragraph;
        }

        /// <summary>
        /// Inside field levels this does nothing, because BeginParagraph inserted a line break
        /// there instead. Any position other than a paragraph or a field throws.
        /// </summary>
        public void EndParagraph()
        {
            switch (inlinesPosition)
            {
                case InlinesPosition.Paragraph:
                    lastParagraph = (Paragraph)((InlineCollection)this.inlines).Parent;
                    
                    if ((lastParagraph.Parent as TextBox) == null)
                    {
                        this.blockContext.Blocks.Add(lastParagraph);
                    }
                    PopInlines();
                    break;

                case InlinesPosition.FieldInstruction:
                case InlinesPosition.FieldResult:
                    break;

                default:
                    throw new InvalidOperationException();
            }
        }

        /// <summary>
        /// Tables and block content controls sit at block level, so every open container is popped,
        /// and each pop flushes its text. Under a text box the stack is left as it is.
        /// </summary>
        public void BeginTableOrBlockContentControl()
        {
            if (blockContext == null || !blockContext.IsUnderTextBox)
            {
                while (inlinesPosition != InlinesPosition.None)
                {
                    PopInlines();
                }
            }
        }

        public void BeginInlineContentElement(InlineCollection elementInlines)
        {
            PushInlines(InlinesPosition.InlineContentElement, elementInlines);
        }

        /// <summary>
        /// Throws unless the innermost container is an inline content element, which keeps begin
        /// and end calls paired.
        /// </summary>
        public void EndInlineContentElement()
        {
            if (inlinesPosition != InlinesPosition.InlineContentElement)
            {
                throw new InvalidOperationException();
            }

            PopInlines();
        }

        /// <summary>
        /// Records the field flags, the current format and the block parent. Instruction inlines
        /// are then collected into a fresh list that is not attached to anything yet.
        /// </summary>
        public void BeginField(bool isDirty, bool isLocked, FormFieldData formData, string customData)
        {
            fieldStackEntries.Push(new FieldStackEntry(isDirty, isLocked, formData, customData, format, blockContext.Blocks.Parent));
            PushInlines(InlinesPosition.FieldInstruction, new List<Inline>());
        }

        /// <summary>
        /// Finds the field type word at the start of the instruction. The first run loses its
        /// leading whitespace, and this edit is kept. A leading "=" is returned as the word on its
        /// own. Otherwise the word ends at the first space or quote and may span several runs,
        /// while special characters are skipped and any other inline fails the search. For runs
        /// "PAGE" and " \* X", the result is "PAGE", ending in run 1 at offset 0. An empty list
        /// returns false.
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
                    var run = (Run)instructionInlines[i];
                    if (i == 0)
                    {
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
                    int endPosition = text.IndexOfAny(new[] { ' ', '"' });
                    if (endPosition >= 0)
                    {
                        firstWord = firstWord + text.Substring(0, endPosition);
                        firstWordEndRunIndex = i;
                        firstWordEndTextLength = endPosition;
                        return true;
                    }

                    firstWord = firstWord + text;
                }
                else if (instructionInlines[i].ElementType != ElementType.SpecialCharacter)
                {
                    return false;
                }
            }

            // When no delimiter was found, the word runs to the end of the last inline.
            if (instructionInlines.Count > 0)
            {
                firstWordEndRunIndex = instructionInlines.Count - 1;
                firstWordEndTextLength = ((Run)instructionInlines[firstWordEndRunIndex]).Text.Length;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Builds the field from the collected instruction inlines. A leading BookmarkStart is
        /// taken out and returned separately. If the type word maps to a known type, it is dropped
        /// from the instruction. For the single run "PAGE \* X", the word ends at offset 4, the run
        /// becomes "\* X", and it is kept. If the word ends exactly at a run's end, the instruction
        /// starts with the next inline.
        /// </summary>
        private static Field CreateField(DocumentModel document, IList<Inline> instructionInlines, FieldStackEntry fieldStackEntry, out BookmarkStart beginningBookmarkStart)
        {
            beginningBookmarkStart = GetAndRemoveBeginningBookmarkStart(instructionInlines);

            string firstTypeName;
            int firstTypeEndRunIndex;
            int firstTypeEndTextLength;
            if (TryGetFirstFieldInstructionWord(instructionInlines, out firstTypeName, out firstTypeEndRunIndex, out firstTypeEndTextLength))
            {
                FieldType fieldType = WordMLConvert.ToFieldType(firstTypeName);
                var field = new Field(document, fieldType)
                {
                    IsDirty = fieldStackEntry.IsDirty,
                    IsLocked = fieldStackEntry.IsLocked,
                    FormData = fieldStackEntry.FormData,
                    PreservedCustomData = fieldStackEntry.CustomData,
                };

                // With no format recorded at BeginField, the first instruction inline supplies the
                // format.
                field.CharacterFormat = (fieldStackEntry.Format ?? ((Run)instructionInlines[0]).CharacterFormat).Clone();

                int startIndex = 0;
                var firstTypeEndRun = (Run)instructionInlines[firstTypeEndRunIndex];
                if (fieldType != FieldType.Unknown)
                {
                    if (firstTypeEndTextLength == firstTypeEndRun.Text.Length)
                    {
                        startIndex = firstTypeEndRunIndex + 1;
                    } 
                    else 
                    {
                        firstTypeEndRun.Text = firstTypeEndRun.Text.Substring(firstTypeEndTextLength).TrimStart();
                        // A run left empty after removing the type word is skipped.
                        startIndex = string.IsNullOrEmpty(firstTypeEndRun.Text) ? firstTypeEndRunIndex + 1 : firstTypeEndRunIndex;
                    }
                }

                for (int i = startIndex; i < instructionInlines.Count; i++)
                {
                    // Only the first kept run is trimmed, so the instruction does not start with
                    // whitespace.
                    if (i == startIndex && instructionInlines[i].ElementType == ElementType.Run)
                    {
                        var run = (Run)instructionInlines[i];
                        run.Text = run.Text.TrimStart();
                    }
                    
                    field.InstructionInlines.Add(instructionInlines[i]);
                }
                return field;
            }

            // With no type word, an Unknown field keeps every instruction inline, and no character
            // format is set here.
            return new Field(document, FieldType.Unknown, instructionInlines)
            {
                IsDirty = fieldStackEntry.IsDirty,
                IsLocked = fieldStackEntry.IsLocked,
                FormData = fieldStackEntry.FormData,
                PreservedCustomData = fieldStackEntry.CustomData,
            };
        }

        /// <summary>
        /// A BookmarkStart counts only when it comes before any non-blank run. A non-blank run or
        /// any other inline type ends the search.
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

        /// <summary>
        /// Flushes buffered instruction text first, so its runs are included in the parse.
        /// </summary>
        private Field CreateField(out BookmarkStart beginningBookmarkStart)
        {
            ResetText();
            return CreateField(document, inlines, fieldStackEntries.Peek(), out beginningBookmarkStart);
        }

        /// <summary>
        /// The bookmark start is added to the outer list after the pop, so it comes before the
        /// field once the caller adds the field.
        /// </summary>
        private Field CreateFieldAndPopInstructionInlines()
        {
            BookmarkStart beginningBookmarkStart;
            Field field = CreateField(out beginningBookmarkStart);
            PopInlines();
            if (beginningBookmarkStart != null)
            {
                inlines.Add(beginningBookmarkStart);
            }

            return field;
        }

        /// <summary>
        /// Called between the instruction and the result; outside an instruction it does nothing.
        /// For table-of-entries types, result blocks go into a new TableOfEntries unless one is
        /// already the block parent, and EndField appends the table later. Other fields push their
        /// result and restore the format saved before PopInlines cleared it.
        /// </summary>
        public void SeparateField()
        {
            if (inlinesPosition == InlinesPosition.FieldInstruction)
            {
                CharacterFormat savedFormat = format;
                Field field = CreateFieldAndPopInstructionInlines();
                if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
                {
                    if (this.blockContext.Blocks.Parent.ElementType != ElementType.TableOfEntries)
                    {
                        var tableOfEntries = new TableOfEntries(document, field.FieldType, field.GetInstructionText(), new Block[0])
                        {
                            IsDirty = field.IsDirty,
                            IsLocked = field.IsLocked,
                        };
                        this.blockContext.BeginBlockContent(tableOfEntries.Entries);
                    }
                }
                else
                {
                    PushInlines(InlinesPosition.FieldResult, field.ResultInlines);
                    SetCharacterFormat(savedFormat);
                }
            }
        }
        
        /// <summary>
        /// A field with no separator is created here: table-of-entries types become an empty
        /// TableOfEntries block, and others are added inline. After a result, the field is popped
        /// and added to the outer list. Inside a TableOfEntries, any pending paragraph content is
        /// flushed, block content is ended, and the table is appended to the outer blocks.
        /// </summary>
        public void EndField()
        {
            if (inlinesPosition == InlinesPosition.FieldInstruction)
            {
                Field field = CreateFieldAndPopInstructionInlines();
                if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
                {
                    this.blockContext.Blocks.Add(new TableOfEntries(document, field.FieldType, field.GetInstructionText(), new Block[0])
                    {
                        IsDirty = field.IsDirty,
                        IsLocked = field.IsLocked,
                    });
                }
                else
                {
                    inlines.Add(field);
                }
            }
            else if (inlinesPosition == InlinesPosition.FieldResult)
            {
                var field = (Field)((InlineCollection)this.inlines).Parent;
                PopInlines();
                inlines.Add(field);
            }
            else if (blockContext.Blocks != null && blockContext.Blocks.Parent.ElementType == ElementType.TableOfEntries)
            {
                var table = (TableOfEntries)blockContext.Blocks.Parent;
                if (inlines.Count > 0 || textBuilder.Length > 0)
                {
                    EndParagraph();
                    BeginParagraph();
                }
                blockContext.EndBlockContent();
                blockContext.Blocks.Add(table);
            }
        }

        /// <summary>
        /// Enables the trial marker for all text flushed later in this context.
        /// </summary>
        public void StartTrial()
        {
            randomGenerator = new Random();
        }

        /// <summary>
        /// Saved outer container: its kind and its inline list.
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
                get
                {
                    return this.inlinesPosition;
                }
            }
            public IList<Inline> Inlines
            {
                get
                {
                    return this.inlines;
                }
            }
        }

        /// <summary>
        /// Values captured at BeginField and read when the field is created. Format may be null.
        /// BlockParent tells BeginParagraph whether the field began inside a text box.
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
                get
                {
                    return this.isDirty;
                }
            }
            
            public bool IsLocked
            {
                get
                {
                    return this.isLocked;
                }
            }

            public FormFieldData FormData
            {
                get
                {
                    return this.formData;
                }
            }

            public string CustomData
            {
                get
                {
                    return this.customData;
                }
            }
            
            public CharacterFormat Format
            {
                get
                {
                    return this.format;
                }
            }
            
            public Element BlockParent
            {
                get
                {
                    return this.blockParent;
                }
            }
        }
        
        private enum InlinesPosition
        {
            None,
            Paragraph,
            InlineContentElement,
            FieldInstruction,
            FieldResult,
        }
        
        /// <summary>
        /// Pairs a saved stack entry with an integer position.
        /// </summary>
        private struct InlineStackEntryPosition
        {
            public InlineStackEntry InlineStackEntry
            {
                get;
                private set;
            }
            
            public int Position
            {
                get;
                private set;
            }
            
            public InlineStackEntryPosition(InlineStackEntry inlineStackEntry, int position)
                : this()
            {
                this.InlineStackEntry = inlineStackEntry;
                this.Position = position;
            }
        }
    }
}
