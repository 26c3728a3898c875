namespace RalsaLin.Office.Document
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Windows;
    using RalsaLin.Office;
    using RalsaLin.Office.Document;
    using RalsaLin.Office.FormatConverter;
    using External.Linq;
    using TextDataFormat = System.Windows.TextDataFormat;

    /// <summary>
    /// Represents a position in the document tree, between characters of a text or between elements of the document structure.
    /// </summary>
    public sealed class ContentPosition
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Element parent;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int charOffset;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly bool isChildPosition;

        /// <summary>
        /// Order is the fallback preference when no options are given: RTF is tried first, then
        /// HTML, then plain text, and the first format the clipboard holds wins.
        /// </summary>
        static readonly LoadOptions[] clipboardLoadOptions = { LoadOptions.RtfDefault, LoadOptions.HtmlDefault, LoadOptions.TxtDefault };

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentPosition"/> class.
        /// </summary>
        /// <param name="parent">The parent element of this position.</param>
        /// <exception cref="ArgumentNullException"><paramref name="parent"/> is <c>null</c>.</exception>
        internal ContentPosition(Element parent)
            : this(parent, 0, false)
        {
            // The chained constructor runs first and only stores the value, so the null check here
            // still fires before the position is used.
            if (parent == null)
                throw new ArgumentNullException("parent");
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentPosition"/> class.
        /// </summary>
        /// <param name="parent">The parent element of this position.</param>
        /// <param name="charOffset">The offset in characters of this position in the text of the <paramref name="parent"/> element.</param>
        /// <exception cref="ArgumentNullException"><paramref name="parent"/> is <c>null</c>.</exception>
        /// <exception cref="ArgumentOutOfRangeException">The length of the text of the <paramref name="parent"/> element is not greater than or equal to <paramref name="charOffset"/>.</exception>
        internal ContentPosition(Element parent, int charOffset)
            : this(parent, charOffset, false)
        {
            if (parent == null)
                throw new ArgumentNullException("parent");
            // An offset equal to the text length is allowed and marks the position just after the
            // last character.
            if (parent.Text.Length < charOffset)
                throw new ArgumentOutOfRangeException("charOffset");
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentPosition"/> class.
        /// </summary>
        /// <param name="parent">The parent element of this position.</param>
        /// <param name="isEnd">
        /// If set to <c>true</c>, the last position of the element;
        /// if set to <c>false</c>, the first position of the element.
        /// </param>
        /// <param name="isChildPosition"><c>true</c> if this position is between child elements of the element; <c>false</c> if it is between characters of the element.</param>
        /// <exception cref="ArgumentNullException"><paramref name="parent"/> is <c>null</c>.</exception>
        /// <exception cref="ArgumentOutOfRangeException">The element has no children.</exception>
        internal ContentPosition(Element parent, bool isEnd, bool isChildPosition)
            : this(parent, isEnd ? parent.Children.Count : 0, isChildPosition)
        {
            if (parent == null)
                throw new ArgumentNullException("parent");
            // A child position at the start of an element needs at least one child to point at;
            // the end position is accepted even with no children.
            if (isChildPosition && !isEnd && parent.Children.Count == 0)
                throw new ArgumentOutOfRangeException("isTextPosition");
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentPosition"/> class.
        /// </summary>
        /// <param name="parent">The parent element of this position.</param>
        /// <param name="isEnd">
        /// If set to <c>true</c>, the last position of the element;
        /// if set to <c>false</c>, the first position of the element.
        /// </param>
        /// <exception cref="ArgumentNullException"><paramref name="parent"/> is <c>null</c>.</exception>
        internal ContentPosition(Element parent, bool isEnd)
            : this(parent, isEnd ? parent.Text.Length : 0, false)
        {
            if (parent == null)
                throw new ArgumentNullException("parent");
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="ContentPosition"/> class.
        /// </summary>
        /// <param name="parent">The parent element of this position.</param>
        /// <param name="charOffset">The offset in characters of this position in the text of the <paramref name="parent"/> element. -or- the offset in child elements of this position in the collection of child elements of the <paramref name="parent"/> element.</param>
        /// <param name="isChildPosition"><c>true</c> if <paramref name="charOffset"/> is the offset in child elements; <c>false</c> if <paramref name="charOffset"/> is the offset in characters.</param>
        private ContentPosition(Element parent, int charOffset, bool isChildPosition)
        {
            this.parent = parent;
            this.charOffset = charOffset;
            this.isChildPosition = isChildPosition;
        }


        /// <summary>
        /// Gets the parent element of this position.
        /// </summary>
        /// <value>
        /// The parent element of this position.
        /// </value>
        public Element Parent
        {
            get { return this.parent; }
        }

        /// <summary>
        /// For a child position only an offset equal to the number of children counts as the end;
        /// for a text position only an offset equal to the text length does.
        /// </summary>
        internal bool IsEnd
        {
            get { return this.isChildPosition ? (this.charOffset == this.parent.Children.Count) : (this.charOffset == this.parent.Text.Length); }
        }

        internal int CharOffset
        {
            get { return this.charOffset; }
        }

        internal bool IsChildPosition
        {
            get { return this.isChildPosition; }
        }


        private static CharacterFormat GetCurrentCharacterFormat(Element element, bool isEnd)
        {
            // At the end of a paragraph or inline the format comes from the last child, so the
            // element must have at least one child or the index below is -1.
            if (isEnd && (element is Paragraph || element is Inline))
            {
                // The last child is either an inline, whose format is copied, or a CharacterFormat
                // that holds the format of the end of the element.
                object childObject = ((IElementInternal)element).Children[((IElementInternal)element).Children.Count - 1];
                if (childObject is Inline)
                    return new CharacterFormat((Inline)childObject);
                else if (childObject is CharacterFormat)
                    return (CharacterFormat)childObject;
                throw new InvalidOperationException("Element does not have a CharacterFormat asigned as end CharacterFormat");
            }
            if (element is Inline)
                return new CharacterFormat((Inline)element);
            throw new NotSupportedException("The character format cannot be determined for this position.");
        }

        private static ParagraphFormat GetCurrentParagraphFormat(Element element)
        {
            // An inline takes its paragraph format from the nearest enclosing paragraph, including
            // itself.
            if (element is Inline)
                return new ParagraphFormat(((Inline)element).FirstAncestorOrSelf<Paragraph>());
            if (element is Paragraph)
                return new ParagraphFormat((Paragraph)element);
            throw new NotSupportedException("The paragraph format cannot be determined for this position.");
        }


        /// <summary>
        /// Returns a position at the start of the child element at this position.
        /// </summary>
        /// <returns>
        /// A position at the start of the child element, or <c>null</c> if this position is at the end.
        /// </returns>
        internal ContentPosition ToChildren()
        {
            // A parent whose whole text is a single vertical tab has no child after offset 1.
            if (this.charOffset == 1 && this.parent.Text == ChCodes.VERTICAL_TABULATION.ToString())
                return null;
            // An offset equal to the text length is past the last child; offset 0 on empty text is
            // not caught here and goes on to the indexer.
            if (this.charOffset != 0 && this.charOffset == this.parent.Text.Length)
                return null;

            // The character offset is used as the child index here, so a position inside a run's
            // text maps to the child with that index.
            Element child = this.parent.Children[this.charOffset] as Element;
            return child == null ? null : new ContentPosition(child);
        }

        internal ContentPosition InsertElement(Element element)
        {
            return InsertElements(new[] { element });
        }

        internal ContentPosition InsertElements(IEnumerable<Element> elements)
        {
            // Child positions insert whole elements into the child collection; text positions
            // insert inlines into a paragraph at a character offset.
            return this.IsChildPosition ? InsertChildElements(elements) : InsertTextElements(elements);
        }


        private ContentPosition InsertChildElements(IEnumerable<Element> elements)
        {
            Paragraph parentParagraph = this.parent as Paragraph;
            // A paragraph accepts only paragraphs at a child position, and never at its end.
            if (parentParagraph != null && (elements.Any(o => !(o is Paragraph)) || this.IsEnd))
                throw new NotSupportedException("These elements cannot be inserted at this position of a paragraph.");

            Section parentSection = this.parent as Section;
            if (parentSection != null && elements.Any(o => !(o is Paragraph)))
                throw new NotSupportedException("Only paragraphs can be inserted into a section.");

            // Every element is checked before any is added, so a rejected element leaves the
            // parent unchanged.
            foreach (var element in elements)
            {
                Arguments.CheckNotNull<Element>(element, "element");
                DocumentContentReader.ValidateElementForParent(this.parent, element);
            }

            // The sequence is enumerated several times, so a lazily built sequence must give the
            // same elements each time.
            int count = elements.Count();
            ((IElementInternal)this.parent).Children.AddRangeFiltered(this.charOffset, elements.Cast<object>());

            // The returned position sits after the last inserted element, e.g. inserting 3
            // elements at offset 2 gives offset 5.
            return new ContentPosition(this.parent, this.charOffset + count, true);
        }

        /// <summary>
        /// Inserts a range at this position in the document.
        /// If the range spans over multiple paragraphs, then sections inside the span must be complete.
        /// (Empty paragraph, start and end of a section.)
        /// </summary>
        /// <param name="range">The range to insert.</param>
        public ContentPosition InsertRange(ContentRange range)
        {
            return this.InsertElements(range.ToElements());
        }


        private ContentPosition InsertTextElements(IEnumerable<Element> elements)
        {
            Paragraph parentParagraph = this.parent as Paragraph;
            if (parentParagraph == null)
                throw new NotSupportedException("Text can only be inserted into a paragraph.");

            // All elements are checked before the loop below casts each one to Inline.
            if (elements.Any(o => !(o is Inline)))
                throw new NotSupportedException("Only inline elements can be inserted into a paragraph.");

            foreach (var item in elements)
            {
                var inline = (Inline)item;
                Arguments.CheckNotNull<Inline>(inline, "item");
                DocumentContentReader.ValidateElementForParent(this.parent, inline);
            }

            var parentCollection = (InlineCollection)parentParagraph.Children;
            // Maps the character offset to the index in the inline collection where the new
            // inlines are inserted.
            int index = parentCollection.IndexOf(this.charOffset);
            int offset = this.charOffset;

            foreach (var item in elements)
            {
                Inline inline = (Inline)item;
                parentCollection.Insert(index, inline);
                ++index;
                // The returned offset moves past the inserted text, e.g. offset 4 plus runs of 3
                // and 5 characters gives offset 12.
                offset = offset + inline.Text.Length;
            }

            // Signals the text change on the paragraph once, after all inlines are inserted.
            parentParagraph.SetContextTextChanged();
            return new ContentPosition(parentParagraph, offset);
        }


        /// <summary>
        /// Inserts a plain text at this position in the document.
        /// </summary>
        /// <param name="text">The text to insert.</param>
        /// <returns>The updated position of this object.</returns>
        [Obsolete("Use 'RalsaLin.Office.Document.ContentPosition.LoadText(System.String)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ContentPosition InsertText(string text)
        {
            return this.LoadText(text);
        }

        /// <summary>
        /// Inserts a plain text at this position in the document.
        /// </summary>
        /// <param name="text">The text to insert.</param>
        /// <returns>The updated position of this object.</returns>
        public ContentPosition LoadText(string text)
        {
            // Both formats are read from this position before any text is inserted, so every run
            // gets the format that was here at the start.
            CharacterFormat currentFormat = GetCurrentCharacterFormat(this.parent, this.IsEnd);
            ParagraphFormat currentParagraphFormat = GetCurrentParagraphFormat(this.parent);
            return this.LoadText(text, null, currentFormat, currentParagraphFormat);
        }

        /// <summary>
        /// Inserts a plain text at this position in the document
        /// </summary>
        /// <param name="text">The text to insert</param>
        /// <param name="format">The format of inserted text</param>
        /// <returns>The updated position of this object.</returns>
        [Obsolete("Use 'RalsaLin.Office.Document.ContentPosition.LoadText(System.String, RalsaLin.Office.Document.CharacterFormat)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ContentPosition InsertText(string text, CharacterFormat format)
        {
            return this.LoadText(text, format);
        }

        /// <summary>
        /// Inserts a plain text at this position in the document
        /// </summary>
        /// <param name="text">The text to insert</param>
        /// <param name="format">The format of inserted text</param>
        /// <returns>The updated position of this object.</returns>
        public ContentPosition LoadText(string text, CharacterFormat format)
        {
            CharacterFormat currentFormat = GetCurrentCharacterFormat(this.parent, this.IsEnd);
            ParagraphFormat currentParagraphFormat = GetCurrentParagraphFormat(this.parent);
            return this.LoadText(text, format, currentFormat, currentParagraphFormat);
        }


        /// <summary>
        /// Inserts a plain text at this position in the document
        /// </summary>
        /// <param name="text">The text to insert</param>
        /// <param name="format">The format of inserted text</param>
        /// <param name="currentFormat">The character format at this position.</param>
        /// <param name="currentParagraphFormat">The paragraph format at this position.</param>
        /// <returns>The updated position of this object.</returns>
        /// <remarks>
        /// If <paramref name="format"/> was null it takes the character format at this position.
        /// </remarks>
        private ContentPosition LoadText(string text, CharacterFormat format, CharacterFormat currentFormat, ParagraphFormat currentParagraphFormat)
        {
            Arguments.CheckNotNull<string>(text, "text");

            ContentPosition resultPosition = this;

            // Each piece is inserted at the position returned by the previous insert, so the
            // pieces keep their order.
            foreach (object obj in ParsePlainText(text, this.parent.Document, format, currentFormat, currentParagraphFormat))
            {
                Inline item;
                if (obj is string)
                {
                    string s = (string)obj;
                    DocumentModel document = this.parent.Document;
                    // A plain string becomes a run with the explicit format, or the format at this
                    // position when none is given.
                    item = document.CreateRun(s, format ?? currentFormat);
                }
                else
                {
                    item = (Inline)obj;
                }
                // Control characters arrive already as runs, made with the same format.
                resultPosition = resultPosition.InsertElement(item);
            }
            return resultPosition;
        }

        /// <summary>
        /// Inserts a plain text at this position in the document.
        /// </summary>
        /// <param name="text">The text to insert.</param>
        /// <param name="options">A set of options</param>
        /// <returns>The updated ContentPosition.</returns>
        public ContentPosition LoadText(string text, TxtLoadOptions options)
        {
            // The options are not used; the text is inserted as plain text with the format at this
            // position.
            return this.LoadText(text);
        }

        private static IEnumerable<object> ParsePlainText(string text, DocumentModel document, CharacterFormat format, CharacterFormat currentFormat, ParagraphFormat currentParagraphFormat)
        {
            CharacterFormat runFormat = format ?? currentFormat;
            // Each tab becomes four spaces before scanning, so tabs never reach the
            // control-character split below.
            text = text.Replace("\t", "    ");

            int startIndex = 0;
            for (int i = 0; i < text.Length; ++i)
            {
                // Characters at or above the space character stay in the current piece; every
                // character below it ends the piece and becomes its own run.
                if (text[i] >= ' ')
                    continue;

                // For example "ab\ncd" yields "ab", a run holding "\n", then "cd"; two control
                // characters in a row yield two one-character runs and no empty string.
                if (i > startIndex)
                    yield return SubstringOrRun(text, startIndex, i - startIndex, document, runFormat);
                yield return SubstringOrRun(text, i, 1, document, runFormat);
                startIndex = i + 1;
            }

            if (startIndex < text.Length)
                yield return SubstringOrRun(text, startIndex, text.Length - startIndex, document, runFormat);
        }

        private static object SubstringOrRun(string text, int startIndex, int length, DocumentModel document, CharacterFormat format)
        {
            // Only a single control character becomes a run here; a one-character ordinary piece
            // stays a string, which the caller turns into a run.
            return length == 1 && text[startIndex] < ' ' ?
                document.CreateRun(text[startIndex].ToString(), format) as object :
                text.Substring(startIndex, length);
        }

        /// <summary>
        /// Inserts a document in HTML format</summary>
        /// <param name="html">A string containing a document in HTML format</param>
        ///<param name="options">A set of options</param>
        /// <returns>The updated ContentPosition.</returns>
        public ContentPosition LoadText(string html, HtmlLoadOptions options)
        {
            var reader = new HtmlReader(this.parent.Document, options);
            var elements = reader.ReadElements(html);

            return this.InsertElements(elements);
        }

        /// <summary>
        /// Inserts a document in RTF format</summary>
        /// <param name="text">A string containing a document in RTF format</param>
        ///<param name="options">A set of options</param>
        /// <returns>The updated ContentPosition.</returns>
        public ContentPosition LoadText(string text, RtfLoadOptions options)
        {
            var parser = new RtfParser();
            // The RTF is parsed into a separate document, and only its section children are
            // inserted here.
            DocumentModel document = parser.Parse(text.ToStringCache().ToMemoryStream());
            var elements = document.Sections.SelectMany(o => o).ToList();

            // Only a trailing paragraph with empty text is dropped, and only one.
            if (options != null && options.RemoveEmptyLastParagraph)
            {
                if (elements.Count > 0 && elements[elements.Count - 1].Text.Length == 0)
                {
                    elements.RemoveAt(elements.Count - 1);
                }
            }

            return this.InsertElements(elements);
        }

        /// <summary>
        /// Inserts the clipboard content of document in the provided position.
        /// </summary>
        /// <param name="listOfOptions">List of preferred content types.</param>
        public void LoadFromClipboard(params LoadOptions[] listOfOptions)
        {
            this.LoadFromClipboard((IEnumerable<LoadOptions>)listOfOptions);
        }

        /// <summary>
        /// Inserts the clipboard content of document in the provided position.
        /// </summary>
        /// <param name="listOfOptions">List of preferred content types.</param>
        public void LoadFromClipboard(IEnumerable<LoadOptions> listOfOptions)
        {
            // With null the built-in RTF, HTML, text order is used; an empty list tries nothing,
            // and nothing is inserted when no listed format is on the clipboard.
            foreach (LoadOptions loadOptions in listOfOptions ?? clipboardLoadOptions)
            {
                if (this.TryLoadFromClipboard(loadOptions))
                    return;
            }
        }


        /// <summary>
        /// An options object that is none of the three known kinds is skipped, so the next one in
        /// the list is tried.
        /// </summary>
        private bool TryLoadFromClipboard(LoadOptions options)
        {
            string text;
            if (options is RtfLoadOptions)
            {
                if (!TryLoadClipboardText(TextDataFormat.Rtf, out text))
                    return false;
                this.LoadText(text, (RtfLoadOptions)options);
                return true;
            }
            if (options is HtmlLoadOptions)
            {
                if (!TryLoadClipboardText(TextDataFormat.Html, out text))
                    return false;
                this.LoadText(text, (HtmlLoadOptions)options);
                return true;
            }
            if (options is TxtLoadOptions)
            {
                if (!TryLoadClipboardText(TextDataFormat.UnicodeText, out text))
                    return false;
                this.LoadText(text, (TxtLoadOptions)options);
                return true;
            }
            return false;
        }

        /// <summary>
        /// WPF clipboard access generally expects an STA thread.
        /// </summary>
        private static bool TryLoadClipboardText(TextDataFormat format, out string text)
        {
            if (Clipboard.ContainsText(format))
            {
                text = Clipboard.GetText(format);
                return true;
            }
            text = null;
            return false;
        }
    }
}
