using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Xps;
using SerializationInfo = System.Runtime.Serialization.SerializationInfo;
using ISerializable = System.Runtime.Serialization.ISerializable;

namespace RalsaLin.Office.Document {
    /// <summary>
    /// A range is two positions in the same document; it may span several elements, and the common
    /// ancestor ties them together.
    /// </summary>
    public sealed class ContentRange {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly ContentPosition start;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		readonly ContentPosition end;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FormFieldDataCollection formFieldsData;

        /// <summary>
        /// Gets the start position of this range.
        /// </summary>
        public ContentPosition Start {
			get {
				return start;
			}
		}

		/// <summary>
		/// Gets the end position of this range.
		/// </summary>
		public ContentPosition End {
			get {
				return end;
			}
		}

		public ContentRange(ContentPosition start, ContentPosition end)
		{
            if (start == null)
                throw new ArgumentNullException("start");
            if (end == null)
                throw new ArgumentNullException("end");
            // Both ends must share one document: GetCommonAncestor walks both parents upward until
            // they meet, and that walk ends only because a common root exists.
            if (start.Parent.Document != end.Parent.Document)
                throw new ArgumentException("Arguments start and end do not belong to the same document.");

			this.start = start;
			this.end = end;
		}

        internal ContentRange(Element parent)
            : this(new ContentPosition(parent, false), new ContentPosition(parent, true))
        {
        }

        internal ContentRange(Element start, Element end)
            : this(new ContentPosition(start, false), new ContentPosition(end, true))
        {
        }

        /// <summary>
        /// Gets the form fields data in this range.
        /// </summary>
        public FormFieldDataCollection FormFieldsData {
            get {
                // Created on first access and then reused, so every read of this property returns
                // the same collection for this range.
                if (formFieldsData == null) {
                    formFieldsData = new FormFieldDataCollection(this);
                }

                return formFieldsData;
            }
        }

        internal IEnumerable<Element> GetElements(DocumentModel destinationModel) {
            return new Internal.ContentRangeIterator(this, destinationModel).ExecuteAndIterate();
		}

        /// <summary>
        /// Returns the deepest element that contains both ends of the range.
        /// </summary>
        internal Element GetCommonAncestor()
        {
            Element startAncestor = this.start.Parent;
            Element endAncestor = this.end.Parent;

            int startDepth = ElementUtilities.GetDepth(startAncestor);
            int endDepth = ElementUtilities.GetDepth(endAncestor);

            // The deeper side is first lifted to the depth of the other. Then one step up on each
            // side keeps them level, so they meet at the first shared element. For example, depths
            // 5 and 3 lift the start by 2 before the paired walk begins.
            if (startDepth > endDepth) {
                startAncestor = ElementUtilities.LowerDepth(startAncestor, startDepth - endDepth);
            } else if (endDepth > startDepth) {
                endAncestor = ElementUtilities.LowerDepth(endAncestor, endDepth - startDepth);
            }

            // Ends once both chains reach the same element, which the same-document check in the
            // constructor makes sure of.
            while(true) {
                if (startAncestor == endAncestor)
                    return startAncestor;
                startAncestor = startAncestor.Parent;
                endAncestor = endAncestor.Parent;
            }
        }

        public void Delete() {
			DeleteAndPosition(true);
		}

		ContentPosition DeleteAndPosition(bool removeEmptyElements) {
			return new Internal.ContentRangeDeleter(this, removeEmptyElements).ExecuteAndMerge();
		}

		internal ContentRange DeleteInternal() {
			ContentPosition position = DeleteAndPosition(true);
			return new ContentRange(position, position);
		}

		/// <summary>
		/// Empty elements are kept here (false), so the caller can still insert into the place the
		/// deleted content left behind.
		/// </summary>
		ContentPosition SetDelete() {
			ContentPosition position = DeleteAndPosition(false);

			// Inside a content element (like structured document tag inline), only the content is removed, not the content element.
			if (start.Parent == end.Parent && !start.IsChildPosition && !end.IsChildPosition && start.Parent is IContentElement)
				return new ContentPosition(start.Parent, false, true);

			return position;
		}

		/// <summary>
		/// Materialized once: the sequence is read again by AdjustPositionForReplacing and by
		/// InsertElements, and a lazy source would run twice.
		/// </summary>
		internal ContentRange Set(IEnumerable<Element> elements) {
			ContentPosition position = SetDelete();
			elements = elements.ToList();

			position = AdjustPositionForReplacing(position, elements);
			return new ContentRange(position, position.InsertElements(elements));
		}

		/// <summary>
		/// Runs only when the deletion left an empty block and every new element is itself a block.
		/// If the range covered whole blocks, the empty block is removed and insertion moves to the
		/// end of the previous sibling, or to the start of the parent content if the block was
		/// first. Otherwise insertion goes to the start of the empty block.
		/// </summary>
		ContentPosition AdjustPositionForReplacing(ContentPosition position, IEnumerable<Element> elements) {
			var block = position.Parent as Block;
			if (block != null && IsEmpty(block)) {
				if (elements.All(element => element is Block)) {
					if ((start.Parent is Block || start.Parent is BookmarkStart) && (end.Parent is Block || (end.Parent is BookmarkEnd && ((BookmarkEnd)end.Parent).IsAfterParagraph))) {
						// The index is read before RemoveAt, so parentIndex - 1 still names the
						// previous sibling.
						int parentIndex = block.ParentCollection.IndexOf(block);

						position = parentIndex == 0 ? block.Parent.Content.Start : block.ParentCollection[parentIndex - 1].Content.End;
						block.ParentCollection.RemoveAt(parentIndex);
					} else {
						return new ContentPosition(position.Parent, false);
					}
				}
			}

			return position;
		}

		/// <summary>
		/// Only paragraphs, tables, block content controls and tables of entries can count as
		/// empty; any other block type is treated as non-empty.
		/// </summary>
		static bool IsEmpty(Block block) {
			var paragraph = block as Paragraph;
			if (paragraph != null)
				return paragraph.Inlines.Count == 0;

			var table = block as Tables.Table;
			if (table != null)
				return table.Rows.Count == 0;

			var tableOfContents = block as CustomMarkups.BlockContentControl;
			if (tableOfContents != null)
				return tableOfContents.Blocks.Count == 0;

            var tableOfEntries = block as TableOfEntries;
            if (tableOfEntries != null)
                return tableOfEntries.Entries.Count == 0;

		    return false;
		}

		/// <summary>
		/// Deletes the content of this range and inserts a clone of the specified range.
		/// </summary>
		/// <param name="range">A range of content to clone and insert.</param>
		public ContentRange Set(ContentRange range)
		{
			if (range == null) {
				throw new ArgumentNullException("range");
			}

			return Set(range.GetElements(start.Parent.Document));
		}

        public ContentRange LoadText(string text)
        {
            return LoadText(text, (CharacterFormat)null);
        }

        /// <summary>
        /// A null format means the format is taken from the surrounding content; see
        /// GetLoadTextFallbackFormat.
        /// </summary>
        public ContentRange LoadText(string text, CharacterFormat format)
        {
            if (format == null)
            {
                // Must run before SetDelete, while the content being replaced still exists to
                // supply its format.
                format = this.GetLoadTextFallbackFormat();
            }

            ContentPosition position = this.SetDelete();
            return new ContentRange(position, position.LoadText(text, format));
        }

        /// <summary>
        /// Deletes the content of this range and loads the specified text.
        /// </summary>
        /// <param name="text">A plain text.</param>
        /// <param name="options">A plain text load options.</param>
        /// <seealso cref="TxtLoadOptions"/>
		public ContentRange LoadText(string text, TxtLoadOptions options) {
			// options are not read here; the text loads exactly as in LoadText(string).
			return LoadText(text, (CharacterFormat)null);
		}

		/// <summary>
		/// Deletes the content of this range and loads the specified html.
		/// </summary>
		/// <param name="html">Html to load.</param>
		/// <param name="options">HTML load options.</param>
		/// <seealso cref="HtmlLoadOptions"/>
        public ContentRange LoadText(string html, HtmlLoadOptions options)
        {
            if (options == null)
                options = LoadOptions.HtmlDefault;

            // Default formats are read from Start before SetDelete, while the original context
            // still exists.
            Html.DefaultFormats defaultFormats = Start.GetDefaultFormats(options);

            var position = SetDelete();
            return new ContentRange(position, position.LoadTextWithDefaultFormats(html, options, defaultFormats));
		}

		/// <summary>
		/// Deletes the content of this range and loads the specified rtf.
		/// </summary>
		/// <param name="text">Rtf to load.</param>
		/// <param name="options">Rtf load options.</param>
		/// <seealso cref="RtfLoadOptions"/>
		public ContentRange LoadText(string text, RtfLoadOptions options) {
			var position = SetDelete();
			return new ContentRange(position, position.LoadText(text, options));
		}

        /// <summary>
        /// Finds all ranges that match specified text.
        /// </summary>
        /// <param name="text">Text to find.</param>
        /// <returns>Collection of ranges that were found.</returns>
        public IEnumerable<ContentRange> Find(string text)
        {
            if (string.IsNullOrEmpty(text))
                throw new ArgumentException(Messages.ItemNullOrEmpty("Argument text"));
            // Escaped, so the text is matched literally and characters such as '.' or '*' are not
            // regex syntax.
            return Find(new Regex(Regex.Escape(text), RegexOptions.CultureInvariant));
        }

        /// <summary>
        /// Finds all ranges that match regular expression.
        /// </summary>
        /// <param name="regex">Regular expression text.</param>
        /// <returns>Collection of ranges that were found.</returns>
        public IEnumerable<ContentRange> Find(Regex regex)
        {
            if (regex == null)
                throw new ArgumentNullException("regex");

            return Txt.TextFinder.Find(this, regex);
        }

		/// <summary>
		/// Replaces all ranges, that match specified text with specified text.
		/// </summary>
		/// <param name="oldValue">Old value.</param>
		/// <param name="newValue">New value.</param>
		[ComVisible(true)]
        public void Replace(string oldValue, string newValue)
        {
		    Replace(oldValue, newValue, null);
		}

        /// <summary>
        /// Replaces all ranges, that match specified text with specified text.
        /// </summary>
        /// <param name="oldValue">Old value.</param>
        /// <param name="newValue">New value.</param>
        /// <param name="format">Character format, which applies to new content.</param>
        [ComVisible(false)]
        public void Replace(string oldValue, string newValue, CharacterFormat format)
        {
            if (string.IsNullOrEmpty(oldValue))
                throw new ArgumentException(Messages.ItemNullOrEmpty("Argument oldValue"));
            // Escaped so oldValue is matched literally.
            this.Replace(new Regex(Regex.Escape(oldValue)), newValue, format);
        }

		/// <summary>
		/// Replaces all ranges, that match specified regular expression with specified text.
		/// </summary>
		/// <param name="regex">Regular expression to find.</param>
		/// <param name="replacement">Replacement text.</param>
		[ComVisible(false)]
		public void Replace(Regex regex, string replacement) {
		    Replace(regex, replacement, null);
		}

        /// <summary>
        /// Replaces all ranges, that match specified regular expression with specified text.
        /// </summary>
        /// <param name="regex">Regular expression to find.</param>
        /// <param name="replacement">Replacement text.</param>
        /// <param name="format">Character format, which applies to new content.</param>
        [ComVisible(false)]
        public void Replace(Regex regex, string replacement, CharacterFormat format)
        {
            if (regex == null)
                throw new ArgumentNullException("regex");

            // Find all ranges and replace them in reverse order
            IList<ContentRange> ranges = Txt.TextFinder.Find(this, regex);
            // Going from last to first means each replacement changes only content after the
            // ranges still waiting, so their positions stay valid.
            for (int i = ranges.Count - 1; i >= 0; i--) {
                var range = ranges[i];

                // Get string that will be used for regular expression replace
                IEnumerable<ContentRange> contentRanges;
                // The regex runs a second time on the matched text, so group substitutions like
                // "$1" in replacement resolve against this match.
                string findString = Txt.TextFinder.CreateFindString(range, out contentRanges);

                range.LoadText(regex.Replace(findString, replacement), format);
            }
        }

        /// <summary>
        /// Replaces all ranges, that match specified regular expression with specified text.
        /// </summary>
        /// <param name="regex">Regular expression to find.</param>
        /// <param name="evaluator">Evaluator, which determins replacement for ranges found.</param>
        [ComVisible(false)]
		public void Replace(Regex regex, ContentRangeEvaluator evaluator) {
            if (regex == null)
                throw new ArgumentNullException("regex");
            if (evaluator == null)
                throw new ArgumentNullException("evaluator");

            Replace(regex, this, evaluator);

            // Headers and footers are not in the main body, so they are searched only when the
            // range covers the whole document.
            if (IsCompleteDocument()) {
                // Document.Start.Parent is DocumentModel for sure.
                var model = (DocumentModel) Start.Parent;

                Func<Section, IEnumerable<HeaderFooter>> selector = sec => sec.HeadersFooters;
                foreach (var headerFooter in model.Sections.SelectMany(selector))
                    Replace(regex, new ContentRange(headerFooter), evaluator);
            }
        }

        /// <summary>
        /// Each search starts at the end of the content just inserted. Replacement text is
        /// therefore never searched again, and an evaluator that returns text matching the regex
        /// cannot cause an endless loop.
        /// </summary>
        static void Replace(Regex regex, ContentRange range, ContentRangeEvaluator evaluator) {
            ContentRange foundRange = Txt.TextFinder.FindFirst(range, regex);

            while (foundRange != null) {
                foundRange = Txt.TextFinder.FindFirst(new ContentRange(foundRange.Set(evaluator(foundRange)).end, range.end), regex);
            }
        }

        /// <summary>
        /// Returns null when the new text should take the format already in place, for example when
        /// the range lies inside a single run.
        /// </summary>
        CharacterFormat GetLoadTextFallbackFormat()
        {
            //If this is run with in a single run then Office uses that run's format
            if (Start.Parent.ElementType == ElementType.Run && Start.Parent == End.Parent)
            {
                return null;
            }

            DocumentModel model = Start.Parent.Document;
            //If this range contains any element in it with it's own format use that format
            foreach (Element r in GetElements(model))
            {
                var format = r as StyleImplementation.IFormatProvider<StyleImplementation.CharacterFormatData>;
                if (format != null)
                {
                    // An empty format is returned as null instead of an explicit format with no
                    // settings.
                    return format.Item.Equals(model.FormatCache.EmptyCharacterFormatData) ? null : new CharacterFormat(format);
                }
            }

            // If this is run inside a paragraph (or paragraph link) then find the first sibling run with a specific format
            var paragaph = start.Parent.Parent as Paragraph;
            if (paragaph != null)
            {
                InlineCollection collection = paragaph.Inlines;
                // If start.Parent is not in the collection, IndexOf gives -1, and the loop then
                // only walks forward from index 0.
                int position = collection.IndexOf(start.Parent);
                for (int i = 0; i < collection.Count; i++)
                {
                    // Walks backward from the start run to the first inline, then forward past it.
                    // With position 2 and 5 inlines the order is 2, 1, 0, 3, 4, so the nearest
                    // earlier run wins.
                    int index = i <= position ? position - i : i;
                    var format = collection[index] as StyleImplementation.IFormatProvider<StyleImplementation.CharacterFormatData>;
                    if (format != null)
                    {
                        return new CharacterFormat(format);
                    }
                }

                // otherwise just use the paragraph mark format
                return paragaph.CharacterFormatForParagraphMark;
            }
            
            var contentControl = start.Parent as CustomMarkups.IContentControlInternal;
            if (contentControl != null)
            {
                return contentControl.Properties.CharacterFormat;
            }

            // If this range contains in-line elements skip to the first one
            CharacterFormat mergedCharacterFormat = new Visitors.FirstCharacterFormatVisitor(this).Find();
            if (mergedCharacterFormat != null)
                return mergedCharacterFormat;

            return null;
        }

        /// <summary>
        /// The default set used when SaveToClipboard gets no options: RTF, HTML with images
        /// embedded, and plain text.
        /// </summary>
        static readonly SaveOptions[] clipboardSaveOptions = new SaveOptions[] {
            SaveOptions.RtfDefault,
            new HtmlSaveOptions {EmbedImages = true},
            SaveOptions.TxtDefault
        };

        /// <summary>
        /// Copies range contents including embedded objects to the clipboard.
        /// If no arguments are passed Rtf/Html/Txt save format will be used.
        /// </summary>
        public void SaveToClipboard(params SaveOptions[] listOfOptions) {
            if (listOfOptions == null)
                throw new ArgumentNullException("listOfOptions");
            // An empty argument list means the default formats, not an empty clipboard.
            if (listOfOptions.Length == 0) {
                SaveToClipboard(clipboardSaveOptions);
                return;
            }
            SaveToClipboard((IEnumerable<SaveOptions>)listOfOptions);
        }

        /// <summary>
        /// Copies range contents including embedded objects to the clipboard.
        /// </summary>
        public void SaveToClipboard(IEnumerable<SaveOptions> listOfOptions)
        {
            if (listOfOptions == null)
                throw new ArgumentNullException("listOfOptions");

            // The range is copied into a separate document, so only its content is saved and the
            // source document is left as it is.
            DocumentModel document = new DocumentModel();
            document.Content.Start.InsertRange(this);

            var data = new System.Windows.DataObject();
            // Every format goes into one DataObject, so a paste target can choose the richest
            // format it supports.
            foreach (SaveOptions options in listOfOptions)
                SaveToClipboard(data, document, options);
            // true keeps the data on the clipboard after the application exits.
            System.Windows.Clipboard.SetDataObject(data, true);
        }

        static void SaveToClipboard(System.Windows.DataObject data, DocumentModel document, SaveOptions options)
        {
            var htmlSaveOptions = options as HtmlSaveOptions;
            if (htmlSaveOptions != null)
                SaveClipboardText(document, htmlSaveOptions, data, System.Windows.TextDataFormat.Html);
            else {
                var rtfSaveOptions = options as RtfSaveOptions;
                if (rtfSaveOptions != null)
                    SaveClipboardText(document, rtfSaveOptions, data, System.Windows.TextDataFormat.Rtf);
                else {
                    var txtSaveOptions = options as TxtSaveOptions;
                    if (txtSaveOptions != null)
                        SaveClipboardText(document, txtSaveOptions, data, System.Windows.TextDataFormat.Text);
                    else
                        throw new ArgumentException("SaveOptions type derivation is not supported for this operation. Use one of the supported derivations: RtfSaveOptions, HtmlSaveOptions and TxtSaveOptions.");
                }
            }
        }

        static void SaveClipboardText(DocumentModel document, SaveOptions options, System.Windows.DataObject data,
                                      System.Windows.TextDataFormat format)
        {
            using (var stream = new MemoryStream()) {
                document.Save(stream, options);
                // Rewind after Save, otherwise the reader starts at the end and gets an empty
                // string.
                stream.Position = 0L;
                var reader = new StreamReader(stream);
                data.SetText(reader.ReadToEnd(), format);
            }
        }

		/// <summary>
		/// Returns the text version of this content range.
		/// </summary>
		/// <returns>A text version of this content range.</returns>
		public override string ToString() {
			return Txt.TxtWriter.ToText(this);
		}

        /// <summary>
        /// True only when the range runs from the start of the document itself to its end.
        /// </summary>
        internal bool IsCompleteDocument() {
			return start.Parent is DocumentModel && !start.IsEnd && end.Parent is DocumentModel && end.IsEnd;
		}

        /// <summary>
        /// Gets all child elements in this range.
        /// </summary>
        /// <returns>A collection of child elements in this range.</returns>
        public IEnumerable<Element> GetChildElements()
        {
            return ElementUtilities.GetChildElementsInternal(this, null);
        }

        /// <summary>
        /// Gets child elements of the specified type in this range.
        /// </summary>
        /// <param name="filterElements">Element types to filter.</param>
        /// <returns>A collection of child elements, of specified type in this range.</returns>
        public IEnumerable<Element> GetChildElements(params ElementType[] filterElements)
        {
            return ElementUtilities.GetChildElementsInternal(this, filterElements);
        }

		/// <summary>
		/// Gets the number of all words contained in this range.
		/// </summary>
		/// <returns>The number of all words contained in this range.</returns>
		public int CountWords() {
			return new Visitors.WordCountVisitor(this).Count();
		}

        /// <summary>
		/// Deletes the content of this range and inserts the specified text.
		/// </summary>
		/// <param name="text">A plain text.</param>
        [Obsolete("Use 'GemBox.Document.ContentRange.LoadText(System.String)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ContentRange Set(string text)
		{
            return LoadText(text);
		}

        /// <summary>
		/// Deletes the content of this range and inserts the specified text.
		/// </summary>
		/// <param name="text">A plain text.</param>
		/// <param name="format">A character format that will be applied to the new content.</param>
        [Obsolete("Use 'GemBox.Document.ContentRange.LoadText(System.String, GemBox.Document.CharacterFormat)' instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ContentRange Set(string text, CharacterFormat format)
		{
            return LoadText(text, format);
        }
    }

    public sealed class CustomDocumentPropertiesDictionary : DictionaryBase<string, object> {
        /// <summary>
        /// Keyed case-insensitively, like the properties themselves, so a link stays matched to its
        /// property whatever the casing.
        /// </summary>
        public IDictionary<string, string> LinkedSources { get; } =
            new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        internal CustomDocumentPropertiesDictionary()
            : base(StringComparer.OrdinalIgnoreCase) {
            // Removing a property also drops its linked source, keeping the two dictionaries in
            // step.
            ItemRemoved += RemoveLinkedSource;
        }

        protected override void ValidateBeforeAdd(string key, object value)
        {
            base.ValidateBeforeAdd(key, value);

            if (string.IsNullOrEmpty(key))
                throw new ArgumentException(Messages.ItemNullOrEmpty("key"));
            if (value == null)
                throw new ArgumentNullException("value");

            // Only these five value types are accepted; any other value is rejected before it is
            // stored.
            switch (Type.GetTypeCode(value.GetType())) {
                case TypeCode.String:
                case TypeCode.Boolean:
                case TypeCode.Int32:
                case TypeCode.Double:
                case TypeCode.DateTime:
                    break;
                default:
                    throw new ArgumentException("Custom property value needs to be one of the following types: String, Boolean, Double, Int32, DateTime.");
            }
        }

        void RemoveLinkedSource(string key) {
            LinkedSources.Remove(key);
        }
    }

    public sealed class CustomXmlPart {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly byte[] emptyData = new byte[0];
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CustomXmlPartCollection parent;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string id;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		byte[] data;

        /// <summary>
        /// Initializes a new empty instance of the <see cref="CustomXmlPart"/> class.
        /// </summary>
        public CustomXmlPart() {
            data = emptyData;
            Schemas = new SchemaCollection(this);
        }

        CustomXmlPart(string id, byte[] data, IEnumerable<string> schemas) {
            this.id = id;
            this.data = data;
            Schemas = new SchemaCollection(this, schemas);
        }

        /// <summary>
        /// A schema can be added only once the part has an ID.
        /// </summary>
        sealed class SchemaCollection : Collection<string> {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly CustomXmlPart part;

            public SchemaCollection(CustomXmlPart part) {
                this.part = part;
            }

            /// <summary>
            /// Fills Items directly, bypassing InsertItem, so a clone gets its schemas even when
            /// its ID is null.
            /// </summary>
            public SchemaCollection(CustomXmlPart part, IEnumerable<string> schemas) {
                this.part = part;
                foreach (string schema in schemas)
                    Items.Add(schema);
            }

            protected override void InsertItem(int index, string item) {
                if (part.id == null)
                    throw new InvalidOperationException("Custom XML part must have an ID specified before specifying schemas.");
                base.InsertItem(index, item);
            }

            protected override void SetItem(int index, string item) {
                if (part.id == null)
                    throw new InvalidOperationException("Custom XML part must have an ID specified before specifying schemas.");
                base.SetItem(index, item);
            }
        }

        /// <summary>
        /// Gets the collection of XML schemas affiliated with this custom XML part.
        /// </summary>
        public IList<string> Schemas { get; private set; }

        /// <summary>
        /// Gets or sets the ID of this custom XML part.
        /// </summary>
        public string Id {
            get {
                return id;
            }

            set {
                id = value;
            }
        }

        /// <summary>
        /// Gets or sets the data of this custom XML part.
        /// </summary>
        public byte[] Data {
            get {
                return data;
            }

            set {
                if (value == null)
                    throw new ArgumentNullException("value");
                data = value;
            }
        }

        /// <summary>
        /// The data is copied, so changes to the clone's bytes do not reach the source. The parent
        /// is left null, so the clone can join another collection.
        /// </summary>
        internal CustomXmlPart Clone() {
            return new CustomXmlPart(id,
                                     data != emptyData ?
                                     (byte[])data.Clone() :
                                     emptyData,
                                     Schemas);
        }
    }

    public sealed class CustomXmlPartCollection : Collection<CustomXmlPart> {
        /// <summary>
        /// The parts are cloned because a part may belong to only one collection at a time.
        /// </summary>
        internal CustomXmlPartCollection(CustomXmlPartCollection source)
        {
            if (source != null)
            {
                foreach (CustomXmlPart part in source)
                {
                    Add(part.Clone());
                }
            }
        }

        /// <summary>
        /// Gets the element in the collection with a specified ID.
        /// </summary>
        /// <value>
        /// A custom XML part or <c>null</c> if no element is found.
        /// </value>
        /// <seealso cref="CustomXmlPart.Id"/>
        public CustomXmlPart this[string id] {
            // Matches IDs with ordinal string equality and returns the first match; null finds a
            // part whose ID is null.
            get {
                foreach (var customXmlPart in this)
                    if (customXmlPart.Id == id)
                        return customXmlPart;
                return null;
            }
        }

        protected override void InsertItem(int index, CustomXmlPart item) {
            if (item == null)
                throw new ArgumentNullException("item");
            // A part belongs to at most one collection; it must be removed from the old one before
            // it is added here.
            if (item.parent != null)
                throw new ArgumentException("Custom XML part is already contained in another document.", "item");

            // The parent is set only after the base insert succeeds, so a failed insert leaves the
            // part unowned.
            base.InsertItem(index, item);
            item.parent = this;
        }

        protected override void SetItem(int index, CustomXmlPart item) {
            if (item == null)
                throw new ArgumentNullException("item");
            if (item.parent != null)
                throw new ArgumentException("Custom XML part is already contained in another document.", "item");

            // The replaced part is released so it can be added elsewhere.
            base[index].parent = null;
            base.SetItem(index, item);
            item.parent = this;
        }

        protected override void RemoveItem(int index) {
            base[index].parent = null;
            base.RemoveItem(index);
        }

        protected override void ClearItems() {
            // Releases every part before clearing, so none stays tied to this collection.
            foreach (CustomXmlPart part in this)
                part.parent = null;
            base.ClearItems();
        }
    }
}
