/*
 * Represents a span of document content between two positions in the same document, and carries
 * out the operations on that span: deleting it, replacing it with elements, plain text or HTML/RTF
 * markup, finding and replacing regex matches, counting words, converting it to text and copying
 * it to the clipboard. Operations that change content first delete the span through
 * ContentRangeDeleter. They then insert at the position the deleter returns and wrap the new
 * content in a fresh ContentRange. Text loaded without an explicit format takes a character format
 * picked from the existing content before that content is deleted, so the new text inherits nearby
 * formatting.
 */
namespace RalsaLin.Document
{
    using RalsaLin;
    using RalsaLin.Document.Drawing;
    using RalsaLin.Document.Html;
    using RalsaLin.Document.Internal;
    using RalsaLin.Document.StyleImplementation;
    using RalsaLin.Document.Tables;
    using RalsaLin.Document.Txt;
    using RalsaLin.Document.Visitors;
    using RalsaLin.Document.CustomMarkups;
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Windows;

    public sealed class ContentRange
    {
        /// <summary>
        /// Both ends are fixed at construction; operations that change content return a new
        /// ContentRange rather than moving these.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ContentPosition start;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ContentPosition end;

        public ContentRange(ContentPosition start, ContentPosition end)
        {
            if (start == null)
                throw new ArgumentNullException("start");
            if (end == null)
                throw new ArgumentNullException("end");
            // Only the documents are compared, by reference, since the object casts rule out any
            // overloaded equality; the order of start and end is not checked here.
            if ((object)start.Parent.Document != (object)end.Parent.Document)
                throw new ArgumentException("Arguments start and end do not belong to the same document.");
            this.start = start;
            this.end = end;
        }

        /// <summary>
        /// Spans a single element: both positions sit on it and differ only in the flag, false for
        /// the start and true for the end.
        /// </summary>
        internal ContentRange(Element parent)
            : this(new ContentPosition(parent, false), new ContentPosition(parent, true))
        {
        }

        /// <summary>
        /// Runs from the false-flagged position of start to the true-flagged position of end; the
        /// chained constructor still requires both elements to be in one document.
        /// </summary>
        internal ContentRange(Element start, Element end)
            : this(new ContentPosition(start, false), new ContentPosition(end, true))
        {
        }

        /// <summary>
        /// Produces this range's elements for destinationModel through ContentRangeIterator;
        /// Set(ContentRange) calls it on the source range with this range's document as the
        /// destination.
        /// </summary>
        internal IEnumerable<Element> GetElements(DocumentModel destinationModel)
        {
            return new ContentRangeIterator(this, destinationModel).ExecuteAndIterate();
        }

        /// <summary>
        /// Finds the nearest element that contains both ends' parents: the deeper parent is first
        /// lifted to the shallower depth, then both climb one level at a time until they are the
        /// same object. Example: with the start parent at depth 5 and the end parent at depth 3,
        /// the start side is lifted 2 levels, then both step up together until they meet.
        /// </summary>
        internal Element GetCommonAncestor()
        {
            var first = start.Parent;
            var second = end.Parent;
            var firstDepth = ElementUtilities.GetDepth(first);
            var secondDepth = ElementUtilities.GetDepth(second);
            if (firstDepth > secondDepth)
                first = ElementUtilities.LowerDepth(first, firstDepth - secondDepth);
            else if (secondDepth > firstDepth)
                second = ElementUtilities.LowerDepth(second, secondDepth - firstDepth);
            while ((object)first != (object)second)
            {
                first = first.Parent;
                second = second.Parent;
            }
            return first;
        }

        public void Delete()
        {
            DeleteAndPosition(true);
        }

        /// <summary>
        /// removeEmptyElements is true for a plain Delete and false when an insert follows
        /// (SetDelete); the result is the position ContentRangeDeleter reports after deleting and
        /// merging.
        /// </summary>
        private ContentPosition DeleteAndPosition(bool removeEmptyElements)
        {
            return new ContentRangeDeleter(this, removeEmptyElements).ExecuteAndMerge();
        }

        /// <summary>
        /// Returns an empty range whose start and end are both the position left after deletion.
        /// </summary>
        internal ContentRange DeleteInternal()
        {
            var position = DeleteAndPosition(true);
            return new ContentRange(position, position);
        }
        
        public ContentPosition Start { get { return start; } }
        public ContentPosition End { get { return end; } }

        [Obsolete("Use 'RalsaLin.Document.ContentRange.LoadText(System.String)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ContentRange Set(string text)
        {
            return LoadText(text);
        }

        [Obsolete("Use 'RalsaLin.Document.ContentRange.LoadText(System.String, RalsaLin.Document.CharacterFormat)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ContentRange Set(string text, CharacterFormat format)
        {
            return LoadText(text, format);
        }

        /// <summary>
        /// Empty elements are kept here, which lets AdjustPositionForReplacing later find an
        /// emptied block and, for block replacements, remove it.
        /// </summary>
        private ContentPosition SetDelete()
        {
            var endPosition = DeleteAndPosition(false);
            // The special position is used only when both ends were inside the same content
            // element and neither was a child position; otherwise the deleter's position is
            // returned.
            if (start.Parent == end.Parent && !start.IsChildPosition && !end.IsChildPosition && start.Parent is IContentElement)
                // leave start slightly back. this forces next insert at this position will fallback on (position - 1) character format settings
                return new ContentPosition(start.Parent, false, true); 
            return endPosition;
        }

        internal ContentRange Set(IEnumerable<Element> elements) 
        {
            // Deletion comes first; the elements are then listed once, because both
            // AdjustPositionForReplacing and InsertElements read them.
            var position = SetDelete();
            elements = elements.ToList();
            position = AdjustPositionForReplacing(position, elements);
            // The returned range runs from the insert position to the position that InsertElements
            // returns.
            return new ContentRange(position, position.InsertElements(elements));
        }

        /// <summary>
        /// Acts only when deletion left the position in an empty block and every new element is a
        /// block, which is also true for an empty list. If the original range started in a block or
        /// bookmark start and ended in a block or an after-paragraph bookmark end, the empty block
        /// is removed. Insertion then moves to the end of the previous sibling block, or to the
        /// start of the parent's content when the block was first; otherwise insertion goes to the
        /// false-flagged position of that block.
        /// </summary>
        private ContentPosition AdjustPositionForReplacing(ContentPosition position, IEnumerable<Element> elements)
        {
            var block = position.Parent as Block;
            if (block != null && IsEmpty(block))
            {
                if (elements.All(element => element is Block)) // we are replacing blocks
                {
                    if ((this.start.Parent is Block || this.start.Parent is BookmarkStart) && ((this.end.Parent is Block) || (this.end.Parent as BookmarkEnd)?.IsAfterParagraph == true))
                    {
                        var blockIndex = block.ParentCollection.IndexOf(block);
                        position = blockIndex == 0 ? block.Parent.Content.Start : block.ParentCollection[blockIndex - 1].Content.End;
                        block.ParentCollection.RemoveAt(blockIndex);
                    }
                    else
                        return new ContentPosition(position.Parent, false);
                }
            }
            return position;
        }

        /// <summary>
        /// Emptiness by kind: a paragraph with no inlines, a table with no rows, a block content
        /// control with no blocks, or a table of entries with no entries; any other block counts as
        /// not empty.
        /// </summary>
        private static bool IsEmpty(Block block)
        {
            var paragraph = block as Paragraph;
            if (paragraph != null)
                return paragraph.Inlines.Count == 0;
            var table = block as Table;
            if (table != null)
                return table.Rows.Count == 0;
            var cc = block as BlockContentControl;
            if (cc != null)
                return cc.Blocks.Count == 0;
            var tableOfEntries = block as TableOfEntries; // Table of contents/figures/authorities/captions FieldElements
            return tableOfEntries != null && tableOfEntries.Entries.Count == 0;
        }

        public ContentRange Set(ContentRange range)
        {
            if (range == null)
                throw new ArgumentNullException("range");
            // The source range's elements are produced for this range's document, then handed to
            // Set(IEnumerable<Element>).
            return Set(range.GetElements(start.Parent.Document));
        }

        public ContentRange LoadText(string text) 
        {
            return LoadText(text, (CharacterFormat)null);
        }

        /// <summary>
        /// The fallback format must be found before SetDelete runs, because it reads the elements
        /// still inside this range; a null result is passed on as is.
        /// </summary>
        public ContentRange LoadText(string text, CharacterFormat format)
        {
            if (format == null)
                format = GetLoadTextFallbackFormat();
            var position = SetDelete();
            return new ContentRange(position, position.LoadText(text, format));
        }

        public ContentRange LoadText(string text, TxtLoadOptions options)
        {
            return LoadText(text, (CharacterFormat)null); // use character format resolution logic
        }

        /// <summary>
        /// Default formats are read from the start position before deletion; null options fall back
        /// to LoadOptions.HtmlDefault.
        /// </summary>
        public ContentRange LoadText(string html, HtmlLoadOptions options)
        {
            if (options == null)
                options = LoadOptions.HtmlDefault;
            var format = this.start.GetDefaultFormats(options);
            var position = SetDelete();
            return new ContentRange(position, position.LoadTextWithDefaultFormats(html, options, format));
        }

        public ContentRange LoadText(string text, RtfLoadOptions options)
        {
            var position = SetDelete();
            return new ContentRange(position, position.LoadText(text, options));
        }

        /// <summary>
        /// The text is escaped so it matches literally, with culture-invariant matching; null or
        /// empty text throws.
        /// </summary>
        public IEnumerable<ContentRange> Find(string text)
        {
            if (string.IsNullOrEmpty(text))
                throw new ArgumentException(Messages.ItemNullOrEmpty("Argument text"));
            return Find(new System.Text.RegularExpressions.Regex(System.Text.RegularExpressions.Regex.Escape(text), System.Text.RegularExpressions.RegexOptions.CultureInvariant));
        }

        public IEnumerable<ContentRange> Find(System.Text.RegularExpressions.Regex regex)
        {
            if (regex == null)
                throw new ArgumentNullException("regex");
            // TextFinder.Find returns each match as its own ContentRange.
            return TextFinder.Find(this, regex);
        }

        [ComVisible(true)]
        public void Replace(string oldValue, string newValue)
        {
            Replace(oldValue, newValue, null);
        }

        [ComVisible(false)]
        public void Replace(string oldValue, string newValue, CharacterFormat format)
        {
            if (string.IsNullOrEmpty(oldValue))
                throw new ArgumentException(Messages.ItemNullOrEmpty("Argument oldValue"));
            // oldValue is escaped to match literally; a null or empty oldValue throws before any
            // search.
            Replace(new System.Text.RegularExpressions.Regex(System.Text.RegularExpressions.Regex.Escape(oldValue)), newValue, format);
        }

        [ComVisible(false)]
        public void Replace(System.Text.RegularExpressions.Regex regex, string replacement)
        {
            Replace(regex, replacement, null);
        }

        [ComVisible(false)]
        public void Replace(System.Text.RegularExpressions.Regex regex, string replacement, CharacterFormat format)
        {
            if (regex == null)
                throw new ArgumentNullException("regex");
            // All matches are found before any change, then replaced from the end of the list back
            // to the first.
            var ranges = TextFinder.Find(this, regex);
            for (var i = ranges.Count - 1; i >= 0; i--)
            {
                var range = ranges[i];
                IEnumerable<ContentRange> insertedRanges;
                // The match's text is rebuilt and the regex is applied to that text alone, which
                // expands group references in replacement. The result goes back through LoadText
                // with format, or with a fallback format when format is null.
                var replaced = TextFinder.CreateFindString(range, out insertedRanges);
                replaced = regex.Replace(replaced, replacement);
                range.LoadText(replaced, format);
            }
        }

        [ComVisible(false)]
        public void Replace(System.Text.RegularExpressions.Regex regex, ContentRangeEvaluator evaluator)
        {
            if (regex == null)
                throw new ArgumentNullException("regex");
            if (evaluator == null)
                throw new ArgumentNullException("evaluator");
            Replace(regex, this, evaluator);
            // When this range covers the whole document, each section's headers and footers are
            // also processed, each as a range of its own.
            if (IsCompleteDocument())
            {
                // The cast holds because IsCompleteDocument checked that start.Parent is a
                // DocumentModel.
                var document = (DocumentModel)this.Start.Parent;
                foreach (var headingFooting in document.Sections.SelectMany(sec => sec.HeadersFooters))
                {
                    Replace(regex, new ContentRange(headingFooting), evaluator);
                }
            }
        }

        /// <summary>
        /// Replaces matches one at a time: each match is set to the evaluator's result, and the
        /// next search runs from the end of the inserted content to the original end, so inserted
        /// text is not searched again. The loop ends when FindFirst returns null.
        /// </summary>
        private static void Replace(System.Text.RegularExpressions.Regex regex, ContentRange range, ContentRangeEvaluator evaluator)
        {
            var firstMatchingRange = TextFinder.FindFirst(range, regex);
            while (firstMatchingRange != null)
            {
                var updatedRange = new ContentRange(firstMatchingRange.Set(evaluator(firstMatchingRange)).end, range.end);
                firstMatchingRange = TextFinder.FindFirst(updatedRange, regex);
            }
        }

        /// <summary>
        /// Chooses the format for LoadText when none is given, in this order: none for a range
        /// inside a single run; the first formatted element in the range (none if its format is
        /// empty); the nearest formatted inline in the enclosing paragraph, else its paragraph-mark
        /// format; the content control's format; finally FirstCharacterFormatVisitor.
        /// </summary>
        private CharacterFormat GetLoadTextFallbackFormat()
        {
            if (start.Parent.ElementType == ElementType.Run && start.Parent == end.Parent)
                return null; // For run ContentRange.LoadText retains the original run.FormatData (must be null here as setDelete isn't called to re-initialize this.start).
            var document = start.Parent.Document;
            foreach (var element in GetElements(document))
            {
                var fp = element as IFormatProvider<CharacterFormatData>;
                if (fp != null) // 1.a) first character format in range
                    return fp.Item.Equals(document.FormatCache.EmptyCharacterFormatData) ? null : new CharacterFormat(fp);
            }
            var paragraph = start.Parent.Parent as Paragraph;
            if (paragraph != null)
            {
                var inlines = paragraph.Inlines;
                var index = inlines.IndexOf(start.Parent);
                for (var i = 0; i < inlines.Count; i++) //1.b) closest (from start) character format in paragraph
                {
                    // Example: with the start at index 2 of 5 inlines, the loop visits indexes 2,
                    // 1, 0, 3, 4.
                    var inlineIndex = i <= index ? index - i : i; // iterate backwards before the start position, forward after it
                    var fp = inlines[inlineIndex] as IFormatProvider<CharacterFormatData>;
                    if (fp != null)
                        return new CharacterFormat(fp);
                }
                return paragraph.CharacterFormatForParagraphMark; // 1.c) use characer format mark of the paragraph (paragraph must have at least one mark)
            }
            var contentControl = start.Parent as IContentControlInternal;
            if (contentControl != null)
                return contentControl.Properties.CharacterFormat; //1.d) use content control character format settings
            var firstCharacterFormat = new FirstCharacterFormatVisitor(this).Find();
            if (firstCharacterFormat != null)
                return firstCharacterFormat; // 3) look in containing SDT using FirstCharacterFormatVisitor
            return null;
        }

        /// <summary>
        /// Saves content to clipboard. Options are used to save content in different formats. If options param is empty Rtf, Html (embed images) and Txt formats are copied to the clipboard by default.
        /// </summary>
        public void SaveToClipboard(params SaveOptions[] listOfOptions)
        {
            if (listOfOptions == null)
                throw new ArgumentNullException(nameof(listOfOptions));
            if (listOfOptions.Length == 0)
                this.SaveToClipboard(clipboardSaveOptions);
            else
                this.SaveToClipboard((IEnumerable<SaveOptions>)listOfOptions);
        }

        /// <summary>
        /// Saves content to clipboard. Options are used to save content in different formats.
        /// </summary>
        public void SaveToClipboard(IEnumerable<SaveOptions> listOfOptions)
        {
            if (listOfOptions == null)
                throw new ArgumentNullException(nameof(listOfOptions));
            // The range is copied into a new standalone document, so every format is saved from
            // the same copy; each option adds one format to a single DataObject. Passing true to
            // SetDataObject keeps the data on the clipboard after the application exits.
            var part = new DocumentModel();
            part.Content.Start.InsertRange(this);
            var data = new DataObject();

            foreach (var item in listOfOptions)
                SaveToClipboard(data, part, item);
            Clipboard.SetDataObject(data, true);
        }

        private static void SaveToClipboard(DataObject data, DocumentModel document, SaveOptions options)
        {
            // Dispatch is by options type; any other type throws, and because the exception
            // escapes before Clipboard.SetDataObject, nothing is placed on the clipboard.
            if (options is HtmlSaveOptions)
                SaveClipboardText(document, (HtmlSaveOptions)options, data, TextDataFormat.Html);
            else if (options is RtfSaveOptions)
                SaveClipboardText(document, (RtfSaveOptions)options, data, TextDataFormat.Rtf);
            else if (options is TxtSaveOptions)
                SaveClipboardText(document, (TxtSaveOptions)options, data, TextDataFormat.Text);
            else
                throw new ArgumentException("SaveOptions type derivation is not supported for this operation. Use one of the supported derivations: RtfSaveOptions, HtmlSaveOptions and TxtSaveOptions.");
        }

        /// <summary>
        /// The document is saved into memory, rewound to the beginning so the reader sees all of
        /// it, and read back as a string stored under the given text format.
        /// </summary>
        private static void SaveClipboardText(DocumentModel document, SaveOptions options, DataObject data, TextDataFormat format)
        {
            using (var ms = new System.IO.MemoryStream())
            {
                document.Save(ms, options);
                ms.Position = 0;
                var reader = new System.IO.StreamReader(ms);
                data.SetText(reader.ReadToEnd(), format);
            }
        }

        public override string ToString()
        {
            return TxtWriter.ToText(this);
        }

        /// <summary>
        /// True only when start is a non-end position on the DocumentModel itself and end is its
        /// end position.
        /// </summary>
        internal bool IsCompleteDocument()
        {
            return this.start.Parent is DocumentModel && !this.start.IsEnd && this.end.Parent is DocumentModel && this.end.IsEnd;
        }

        public IEnumerable<Element> GetChildElements()
        {
            return ElementUtilities.GetChildElementsInternal(this, null);
        }

        public IEnumerable<Element> GetChildElements(params ElementType[] filterElements)
        {
            return ElementUtilities.GetChildElementsInternal(this, filterElements);
        }

        public int CountWords()
        {
            return new WordCountVisitor(this).Count();
        }

        /// <summary>
        /// Created on first access and then kept for the life of this range instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FormFieldDataCollection formFieldsData;
        public FormFieldDataCollection FormFieldsData {
            get
            {
                if (formFieldsData == null)
                    formFieldsData = new FormFieldDataCollection(this);
                return formFieldsData;
            }
        }

        /// <summary>
        /// One array shared by every ContentRange, including its single HtmlSaveOptions instance.
        /// </summary>
        private static readonly SaveOptions[] clipboardSaveOptions = new SaveOptions[] { SaveOptions.RtfDefault, new HtmlSaveOptions() { EmbedImages = true }, SaveOptions.TxtDefault };
    }
}
