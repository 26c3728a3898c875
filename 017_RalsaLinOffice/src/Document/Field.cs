using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Text;
using System.Linq;
using System.Globalization;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a field, as specified in the 17.16.5 section of the OOXML specification.
    /// </summary>
    [DebuggerDisplay("{DebuggerDisplay}")]
    public sealed class Field : Inline, IContentElement, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>, IBackgroundColorElement
    {
        /// <summary>
        /// The data of the character format.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CharacterFormatData formatData;

        /// <summary>
        /// Field data as a value type.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FieldType fieldType;

        /// <summary>
        /// Inlines for the "instruction" part of the field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly InlineCollection instructionInlines;

        /// <summary>
        /// Inlines for the "result" part of the field, that is its inner content.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly InlineCollection resultInlines;

        /// <summary>
        /// The data of the form field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private FormFieldData formData;

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="fieldType">Field type.</param>
        public Field(DocumentModel document, FieldType fieldType)
            : base(document)
        {
            // The collections take this field as their parent, which is what GetContentTypes
            // checks by reference to decide which element types each part accepts.
            this.fieldType = fieldType;
            this.instructionInlines = new InlineCollection(this);
            this.resultInlines = new InlineCollection(this);
            // Starts with the shared empty format of the owning document; Document reads back
            // through formatData, so this must be set before anything asks for it.
            this.formatData = document.FormatCache.EmptyCharacterFormatData;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionInlines">Content of the instructions part of the field.</param>
        /// <param name="resultInlines">Content of the content part of the field.</param>
        public Field(DocumentModel document, FieldType fieldType, IEnumerable<Inline> instructionInlines, IEnumerable<Inline> resultInlines)
            : this(document, fieldType)
        {
            // Both checks run before any inline is added, so a null argument leaves no partly
            // filled field behind.
            if (instructionInlines == null)
            {
                throw new ArgumentNullException("instructionInlines");
            }

            if (resultInlines == null)
            {
                throw new ArgumentNullException("resultInlines");
            }

            // Instruction inlines are added before result inlines; each Add goes through
            // InlineCollection, which is where type checks against GetContentTypes apply.
            foreach (Inline inline in instructionInlines)
            {
                this.instructionInlines.Add(inline);
            }

            foreach (Inline inline in resultInlines)
            {
                this.resultInlines.Add(inline);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionInlines">Content of the instructions part of the field.</param>
        /// <param name="resultInlines">Content of the content part of the field.</param>
        public Field(DocumentModel document, FieldType fieldType, IEnumerable<Inline> instructionInlines, params Inline[] resultInlines)
            : this(document, fieldType, instructionInlines, (IEnumerable<Inline>)resultInlines)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionInlines">Content of the instructions part of the field.</param>
        public Field(DocumentModel document, FieldType fieldType, params Inline[] instructionInlines)
            : this(document, fieldType, (IEnumerable<Inline>)instructionInlines, new Inline[] { })
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionText">Content of the instruction part of the field as text.</param>
        /// <param name="resultInlines">Content of the result part of the field.</param>
        public Field(DocumentModel document, FieldType fieldType, String instructionText, IEnumerable<Inline> resultInlines)
            : this(document, fieldType, Run.EscapeSpecialCharacters(document, instructionText, /* format= */ null), resultInlines)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionText">Content of the instruction part of the field as text.</param>
        /// <param name="resultInlines">Content of the result part of the field.</param>
        public Field(DocumentModel document, FieldType fieldType, String instructionText, params Inline[] resultInlines)
            : this(document, fieldType, instructionText, (IEnumerable<Inline>)resultInlines)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionText">Content of the instruction part of the field as text.</param>
        /// <param name="resultText">Content of the result part of the field as text.</param>
        public Field(DocumentModel document, FieldType fieldType, String instructionText, String resultText)
            : this(document, fieldType, instructionText, new Inline[] { new Run(document, resultText) })
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Field"/> class.
        /// </summary>
        /// <param name="document">The document model.</param>
        /// <param name="source">The source for clone.</param>
        private Field(DocumentModel document, Field source)
            : this(document, source.fieldType)
        {
            // The parsed instruction is shared with the source rather than reparsed; instruction
            // and result inlines are not copied here but by the base clone.
            this.Info = source.Info;

            if (source.formData != null)
            {
                // Form data is cloned so edits on the copy never reach the source field.
                this.FormData = source.formData.Clone();
            }
        }

        /// <summary>
        /// Gets or sets the preserved custom data for a field.
        /// </summary>
        internal String PreservedCustomData { get; set; }

        /// <summary>
        /// Gets a value indicating whether the field will be continued into the next paragraph.
        /// </summary>
        internal bool IsContinuedIntoNextParagraph { get; set; }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get
            {
                return ElementType.Field;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            get
            {
                // The document comes from the format data, so it follows whatever formatData
                // currently holds.
                return this.formatData.Document;
            }
        }

        /// <summary>
        /// Gets or sets the character format.
        /// </summary>
        /// <remarks>
        /// Setting the value to <c>null</c> would clear the value and make
        /// the element inherit the formatting of the parent element.  To enforce the
        /// empty formatting for an element, use a cloned instance of
        /// <c>DocumentModel.CharacterFormatSelector.EmptyCharacterFormat</c>.
        /// </remarks>
        public CharacterFormat CharacterFormat
        {
            get
            {
                // Each call returns a new wrapper bound to this field, so changes made through it
                // write back to formatData.
                return new CharacterFormat(this);
            }

            [param: AllowNull]
            set
            {
                if (value == null)
                {
                    // Null resets to the document's empty format, which means the field inherits
                    // from its parent instead of holding explicit formatting.
                    this.formatData = this.Document.FormatCache.EmptyCharacterFormatData;
                    return;
                }

                // The format value is attached to this field and may replace formatData by
                // reference.
                value.SetOwner(this, ref this.formatData);
            }
        }

        /// <summary>
        /// Gets the type of the field.
        /// </summary>
        public FieldType FieldType
        {
            get
            {
                return this.fieldType;
            }
        }

        /// <summary>
        /// Gets the inlines from the "instruction" part of the field.
        /// </summary>
        public InlineCollection InstructionInlines
        {
            get
            {
                return this.instructionInlines;
            }
        }

        /// <summary>
        /// Gets the inlines from the "result" part of the field.
        /// </summary>
        public InlineCollection ResultInlines
        {
            get
            {
                return this.resultInlines;
            }
        }

        /// <summary>
        /// Gets the inlines from the "result" part of the field (option for list item LISTNUM type fields).
        /// </summary>
        /// <param name="listItems">The list items.</param>
        /// <returns>The result inlines.</returns>
        internal InlineCollection GetResultInlines(ListItemCollection listItems)
        {
            // Only LISTNUM fields take their result from the document's list items; every other
            // type, and a LISTNUM with no matching item, falls back to the stored result inlines.
            if (this.FieldType != FieldType.ListNum)
            {
                return this.resultInlines;
            }

            ListItem listItem = listItems.GetListItem(this);

            if (listItem == null)
            {
                return this.resultInlines;
            }

            return listItem.Inlines;
        }

        public ListItem ListItem
        {
            get
            {
                var items = this.Document.listItems;

                // Returns null rather than building list items when the document has none yet or
                // the field is not LISTNUM.
                if (items == null || this.fieldType != FieldType.ListNum)
                {
                    return null;
                }

                return items.GetListItem(this);
            }
        }

        /// <summary>
        /// Gets or sets the form field data.  Auto-creates instance when needed.
        /// </summary>
        public FormFieldData FormData
        {
            get
            {
                // Reading the property creates form data on demand, so use HasFormData when the
                // check must not allocate.
                if (this.formData == null)
                {
                    this.formData = FormFieldData.Create(this);
                }

                return this.formData;
            }

            internal set
            {
                this.formData = value;
                if (value != null)
                {
                    // Keeps the back reference from the form data to its owning field in step with
                    // the assignment.
                    value.Field = this;
                }
            }
        }

        /// <summary>
        /// Gets a value indicating whether the field is a form field with actual data (such as an empty drop-down
        /// without selections).
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasFormData
        {
            get
            {
                // False both when no form data was ever created and when it exists but holds
                // nothing.
                return this.formData != null && this.formData.HasData;
            }
        }

        /// <summary>
        /// Gets a value indicating whether the field is a form field.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsFormField
        {
            get
            {
                return FormFieldData.IsFormField(this.FieldType);
            }
        }

        /// <summary>
        /// Gets or sets the value indicating whether the field is dirty, i.e. needs to be recalculated.
        /// </summary>
        public bool IsDirty { get; set; }

        /// <summary>
        /// Gets or sets the value indicating whether the field is locked.
        /// </summary>
        public bool IsLocked { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override String DebuggerDisplay
        {
            get
            {
                return String.Format(CultureInfo.InvariantCulture, "{0} {1} \"{2}\"", base.DebuggerDisplay, this.FieldType, Util.ToDebugString(this.InstructionInlines.Content.ToString()));
            }
        }

        /// <summary>
        /// Gets parsed field instruction.
        /// </summary>
        internal FieldInfo Info { get; private set; }

        /// <summary>
        /// Refreshes the stored field information.  This method is intended for
        /// implementations of field changes and is normally not needed otherwise.
        /// </summary>
        internal void RefreshInfo()
        {
            // Info is a snapshot of the instruction text; it must be refreshed after the
            // instruction inlines change, or it describes the old instruction.
            this.Info = FieldInfo.Parse(this.GetInstructionText());
        }

        /// <summary>
        /// Clears the stored field information.  This method is intended for
        /// implementations of field changes and is normally not needed otherwise.
        /// </summary>
        internal void ClearInfo()
        {
            this.Info = null;
        }

        /// <summary>
        /// Gets the field instruction text.
        /// </summary>
        /// <returns>The instruction text.</returns>
        public String GetInstructionText()
        {
            StringBuilder builder = new StringBuilder();
            AppendInstructionText(builder, this.instructionInlines);
            // Leading and trailing whitespace is dropped, so " DATE " and "DATE" give the same
            // text.
            return builder.ToString().Trim();
        }

        /// <summary>
        /// Appends a string representation of the current instruction inlines to the given StringBuilder.
        /// </summary>
        /// <param name="builder">The <see cref="StringBuilder"/> to which the instruction text is appended.</param>
        /// <param name="inlines">The collection of <see cref="Inline"/> objects representing the instruction content
        /// of the Field.</param>
        private static void AppendInstructionText(StringBuilder builder, IEnumerable<Inline> inlines)
        {
            // Walks the inlines in order and flattens them into plain text; nested content
            // controls are walked recursively.
            foreach (Inline inline in inlines)
            {
                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        builder.Append(((Run)inline).Text);
                        break;

                    case ElementType.SpecialCharacter:
                        switch (((SpecialCharacter)inline).CharacterType)
                        {
                            case SpecialCharacterType.LineBreak:
                                // Line breaks and carriage returns both become the environment
                                // newline, so the text does not keep which of the two was used.
                                builder.AppendLine();
                                break;
                            case SpecialCharacterType.Tab:
                                builder.Append('\t');
                                break;
                            case SpecialCharacterType.CarriageReturn:
                                builder.AppendLine();
                                break;
                        }

                        break;

                    case ElementType.InlineContentControl:
                        AppendInstructionText(builder, ((InlineContentControl)inline).Inlines);
                        break;

                    case ElementType.AlignmentTab:
                        builder.Append('\t');
                        break;

                    case ElementType.Field:
                        Field innerField = (Field)inline;
                        // An updatable nested field adds its freshly resolved text; a page-related
                        // field adds its stored result; any other nested field adds nothing.
                        if (FieldResolver.IsUpdatableField(innerField.FieldType))
                        {
                            AppendInstructionText(builder, FieldResolver.Resolve(innerField));
                        }
                        else if (FieldResolver.IsExternalPageRelated(innerField.FieldType) && innerField.ResultInlines != null)
                        {
                            AppendInstructionText(builder, innerField.ResultInlines);
                        }

                        break;

                    // Bookmark markers carry no text and are skipped without ending the walk.
                    case ElementType.BookmarkStart:
                    case ElementType.BookmarkEnd:
                        break;

                    default:
                        // Any other element type empties the whole builder, including text from
                        // earlier inlines, so the method yields an empty instruction rather than a
                        // partial one.
                        builder.Length = 0;
                        return;
                }
            }
        }

        /// <summary>
        /// Updates the field (field-type specific operation).  If the parent
        /// is set, this may affect this.Parent.Parent's content.
        /// </summary>
        public void Update()
        {
            // Fields that are not updatable keep their current result untouched.
            if (FieldResolver.IsUpdatableField(this.FieldType))
            {
                // The resolved inlines are materialised before the clear, since resolving may read
                // the current result inlines.
                Inline[] inlinesToAdd = FieldResolver.Resolve(this).ToArray();
                this.ResultInlines.Clear();
                foreach (Inline inline in inlinesToAdd)
                {
                    if (inline.ParentCollection != null) // element has been cloned and included into collection already
                    {
                        // Detaches an inline that already belongs to a collection so that Add can
                        // take it into this field's result.
                        inline.ParentCollection = null;
                    }

                    this.ResultInlines.Add(inline);
                }
            }
        }

        /// <summary>
        /// Clones this instance.
        /// </summary>
        /// <param name="cloneResult">If <c>true</c>, copy both instruction and result
        /// parts; otherwise only copy instruction inlines.</param>
        /// <returns>The cloned field.</returns>
        public new Field Clone(bool cloneResult)
        {
            return (Field)base.Clone(cloneResult);
        }

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // The revision is cloned as well so the copy does not share it with the source.
            return new Field(destinationDocument, this) { Revision = this.Revision?.Clone() };
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // The instruction and result parts allow different element types; Group and Chart are
            // only accepted in the result part.
            if (ReferenceEquals(content, this.instructionInlines))
            {
                yield return ElementType.Run;
                yield return ElementType.SpecialCharacter;
                yield return ElementType.Hyperlink;
                yield return ElementType.Field;
                yield return ElementType.PreservedInline;
                yield return ElementType.BookmarkStart;
                yield return ElementType.BookmarkEnd;
                yield return ElementType.Shape;
                yield return ElementType.TextBox;
                yield return ElementType.Picture;
                yield return ElementType.InlineContentControl;
                yield return ElementType.CommentStart;
                yield return ElementType.CommentEnd;
                yield return ElementType.MoveRangeSeparator;
                yield return ElementType.AlignmentTab;
                yield return ElementType.Note;
            }
            else if (ReferenceEquals(content, this.resultInlines) || ReferenceEquals(content?.Parent, this))
            {
                yield return ElementType.Run;
                yield return ElementType.SpecialCharacter;
                yield return ElementType.Shape;
                yield return ElementType.Group;
                yield return ElementType.TextBox;
                yield return ElementType.Picture;
                yield return ElementType.Hyperlink;
                yield return ElementType.Field;
                yield return ElementType.BookmarkStart;
                yield return ElementType.BookmarkEnd;
                yield return ElementType.PreservedInline;
                yield return ElementType.InlineContentControl;
                yield return ElementType.Chart;
                yield return ElementType.CommentStart;
                yield return ElementType.CommentEnd;
                yield return ElementType.MoveRangeSeparator;
                yield return ElementType.AlignmentTab;
                yield return ElementType.Note;
            }
            else
            {
                // Collections not owned by this field accept no element types.
                yield break;
            }
        }

        /// <summary>
        /// Modifies the value of the contents of the display (result) inlines.
        /// </summary>
        /// <param name="value">The text value to set.</param>
        internal void SetResult(string value)
        {
            // The formatting is read before the result is cleared, so the new text keeps the look
            // of the old result.
            var format = FieldResolver.GetCharacterFormatting(this);
            this.resultInlines.Clear();
            // The text is split so that special characters become their own inline elements
            // instead of raw characters in a run.
            foreach (var newInline in Run.EscapeSpecialCharacters(this.Document, value, format))
            {
                this.resultInlines.Add(newInline);
            }
        }

        /// <summary>
        /// Gets the result format of the field.
        /// </summary>
        /// <returns>The preserved result format, if found; otherwise, the format of the field.</returns>
        internal CharacterFormat GetResultFormat()
        {
            // Only when the instruction asks to keep formatting is the format taken from the
            // field's runs; otherwise the field's own format is used.
            if (this.Info != null && this.Info.PreserveFormatting)
            {
                bool groupStart = false;
                foreach (Run run in this.GetChildElements(true, ElementType.Run))
                {
                    if (groupStart)
                    {
                        return run.CharacterFormat?.Clone();
                    }

                    // A run ending in "«" opens a group, and the format is taken from the run that
                    // follows it; the first run that does not end so supplies the format directly.
                    if (run.Text.EndsWith("«", StringComparison.Ordinal))
                    {
                        groupStart = true;
                    }
                    else
                    {
                        // Found the first run of the field content, return its format regardless of the character body.
                        return run.CharacterFormat?.Clone();
                    }
                }
            }

            // Reached also when there are no runs at all, or when the last run ends in "«".
            return this.CharacterFormat?.Clone();
        }

        /// <summary>
        /// Gets the collections holding the content of the current instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                // Only the result part is exposed as content; the instruction inlines are not
                // listed here.
                yield return this.resultInlines;
            }
        }

        #region Deprecated functionality for formatting support

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            return CharacterFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.formatData;
            }

            set
            {
                // Null becomes the empty format so formatData never holds null, which Document and
                // Factory rely on.
                this.formatData = value ?? this.Document.FormatCache.EmptyCharacterFormatData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                // The factory is taken from the document of the current format data, like Document
                // itself.
                return this.formatData.Document.FormatCache.CharacterFormatDataCache;
            }
        }

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor
        {
            get
            {
                return this.CharacterFormat.BackgroundColor;
            }
        }
    }
}
