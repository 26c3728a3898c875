using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;
using System.Text;

namespace RalsaLin.Document
{

	/// <summary>
	/// A field in a document.
	/// </summary>
	public sealed class Field : Inline , IContentElement, StyleImplementation.IFormatProvider<StyleImplementation.CharacterFormatData>, StyleImplementation.IResolver<StyleImplementation.CharacterFormatData>, Utilities.Flyweight.IFlyweightProvider<StyleImplementation.CharacterFormatData>, StyleImplementation.IBackgroundColorElement
	{

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly FieldType fieldType;
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly InlineCollection instructionInlines;
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly InlineCollection resultInlines;
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private FormFieldData formData;

		private StyleImplementation.CharacterFormatData formatData;

		internal bool IsContinuedIntoNextParagraph { get; set; }

		internal Fields.FieldInfo Info { get; private set; }

		/// <summary>
		/// Indicates whether the field's result should be updated before it's displayed (the "dirty" flag).
		/// </summary>
		public bool IsDirty { get; set; }

		/// <summary>
		/// Indicates whether the field cannot be modified.
		/// </summary>
		/// <remarks>
		/// This property is used by the <c>w:fldLock</c> Open XML property during import and export of complex fields.
		/// When the value of this property is <see langword="true" />, the <c>w:fldLock</c> property is generated
		/// on export as <c>true</c>.
		/// A complex field is identified by the <c>w:fldChar</c> property values such as '<c>begin</c>', '<c>separate</c>',
		/// and '<c>end</c>', and is represented by the <see cref="Field" /> class in the document model.
		/// </remarks>
		public bool IsLocked { get; set; }

		/// <summary>
		/// Creates a new instance of the <see cref="Field" /> class that is attached to the specified document and
		/// has the specified field type.
		/// </summary>
		/// <param name="document">The document to attach the field to.</param>
		/// <param name="fieldType">The type of field.</param>
		public Field(DocumentModel document, FieldType fieldType) : base(document)
		{
			this.fieldType = fieldType;
			instructionInlines = new InlineCollection(this);
			resultInlines = new InlineCollection(this);
			this.formatData = document.FormatCache.EmptyCharacterFormatData;
		}

		/// <summary>
		/// Creates a new instance of the <see cref="Field" /> class that is attached to the specified document,
		/// has the specified field type, and uses the specified inline elements to define the field's instruction and the
		/// result.
		/// </summary>
		/// <exception cref="ArgumentNullException"><paramref name="instructionInlines" /> is <see langword="null" />
		/// -or- <paramref name="resultInlines" /> is <see langword="null" />.</exception>
		public Field(DocumentModel document,
		             FieldType fieldType,
		             IEnumerable<Inline> instructionInlines,
		             IEnumerable<Inline> resultInlines) : this(document, fieldType)
		{
			if (instructionInlines == null)
				throw new ArgumentNullException(nameof(instructionInlines));

			if (resultInlines == null)
				throw new ArgumentNullException(nameof(resultInlines));

			foreach (var inline in instructionInlines)
				this.instructionInlines.Add(inline);

			foreach (var inline in resultInlines)
				this.resultInlines.Add(inline);
		}

		/// <summary>
		/// Creates a new instance of the <see cref="Field" /> class that is attached to the specified document,
		/// has the specified field type, and uses an array of inline elements to define the field's instruction and the
		/// result.
		/// </summary>
		public Field(DocumentModel document, FieldType fieldType, IEnumerable<Inline> instructionInlines, params Inline[] resultInlines) : this(document, fieldType, instructionInlines, (IEnumerable<Inline>)resultInlines)
		{
		}

		/// <summary>
		/// Creates a new instance of the <see cref="Field" /> class that is attached to the specified document,
		/// has the specified field type, and uses an array of inline elements to define the field's instruction.
		/// </summary>
		public Field(DocumentModel document, FieldType fieldType, params Inline[] instructionInlines) : this(document, fieldType, (IEnumerable<Inline>)instructionInlines, new Inline[0])
		{
		}

		/// <summary>
		/// Creates a new instance of the <see cref="Field" /> class that is attached to the specified document,
		/// has the specified field type, and uses the specified inline elements to define the result.
		/// </summary>
		public Field(DocumentModel document, FieldType fieldType, string instructionText, IEnumerable<Inline> resultInlines) : this(document, fieldType, Run.EscapeSpecialCharacters(document, instructionText, null), resultInlines)
		{
		}

		/// <summary>
		/// Creates a new instance of the <see cref="Field" /> class that is attached to the specified document,
		/// has the specified field type, and uses the specified text and an array of inline elements to define the field's instruction and
		/// the result.
		/// </summary>
		public Field(DocumentModel document, FieldType fieldType, string instructionText, params Inline[] resultInlines) : this(document, fieldType, instructionText, (IEnumerable<Inline>)resultInlines)
		{
		}

		/// <summary>
		/// Creates a new instance of the <see cref="Field" /> class that is attached to the specified document,
		/// has the specified field type, and uses the specified texts to define the field's instruction and result.
		/// </summary>
		public Field(DocumentModel document, FieldType fieldType, string instructionText, string resultText) : this(document, fieldType, instructionText, new Inline[] { new Run(document, resultText) })
		{
		}

		// Constructor used for cloning
		private Field(DocumentModel document, Field source) : this(document, source.fieldType)
		{
			// Info is shared with the source rather than re-parsed, while form data gets its own
			// copy so edits to one field's form data do not reach the other.
			Info = source.Info;
			IsLocked = source.IsLocked;
			IsDirty = source.IsDirty;
			if (source.formData != null)
				FormData = source.formData.Clone();
		}

		internal string PreservedCustomData { get; set; }

		#region Properties

		/// <summary>
		/// Gets the type of the element.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		public override ElementType ElementType => ElementType.Field;

		/// <summary>
		/// Gets the <see cref="DocumentModel" /> that owns the element.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		public override DocumentModel Document => formatData.Document;

		/// <summary>
		/// Gets a <see cref="CharacterFormat" /> object that contains the character formatting for the field. The field
		/// will be resolved to <see cref="DocumentModel.DefaultCharacterFormat" /> if this property is set to <see
		/// langword="null" />.
		/// </summary>
		public CharacterFormat CharacterFormat
		{
			get
			{
				return new CharacterFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == null)
				{
					// Setting null resets to the shared empty format, so formatting then resolves
					// from document defaults.
					formatData = Document.FormatCache.EmptyCharacterFormatData;
				}
				else
				{
					value.SetOwner(this, ref formatData);
				}
			}
		}

		/// <summary>
		/// Gets the type of the field.
		/// </summary>
		public FieldType FieldType => fieldType;

		/// <summary>
		/// Gets the collection of inline elements that define the field's instruction.
		/// </summary>
		public InlineCollection InstructionInlines => instructionInlines;

		/// <summary>
		/// Gets the collection of inline elements that constitute the field's result.
		/// </summary>
		public InlineCollection ResultInlines => resultInlines;

		internal InlineCollection GetResultInlines(ListItemCollection listItems)
		{
			// Only ListNum fields take their result from the document's list items; every other
			// type uses its stored result inlines.
			if (FieldType != FieldType.ListNum)
				return resultInlines;

			var listItem = listItems.GetListItem(this);

			// Use cached result inlines (if there is no list item)
			return listItem == null ? resultInlines : listItem.Inlines;
		}

		/// <summary>
		/// Gets the <see cref="ListItem" /> object for the paragraphs with automatic bullets or numbering or the field itself, as
		/// applicable. This property is available when the field type is <see cref="FieldType.ListNum" />.
		/// </summary>
		public ListItem ListItem
		{
			get
			{
				var listItems = Document.listItems;
				// ListItem is null for any other field type, or while the document has no list
				// items.
				return listItems != null && fieldType == FieldType.ListNum
					? listItems.GetListItem(this)
					: null;
			}
		}

		/// <summary>
		/// Gets or sets the information that is used in form fields. This property is set to <see langword="null" />
		/// if the field doesn't define a form field.
		/// </summary>
		/// <seealso cref="Field.FieldType" />
		public FormFieldData FormData
		{
			get
			{
				// Form data is created on first read, so this getter never returns null even for
				// fields that are not form fields; use HasFormData to test without creating it.
				if (formData == null)
					formData = FormFieldData.Create(this);

				return formData;
			}
			internal set
			{
				formData = value;
				// The back-reference keeps the form data pointing at the field that holds it.
				if (value != null)
					value.Field = this;
			}
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal bool HasFormData => formData != null && formData.HasData;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal bool IsFormField => FormFieldData.IsFormField(this.FieldType);

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		protected override string DebuggerDisplay => string.Format(CultureInfo.InvariantCulture, "{0} {1} \"{2}\"", base.DebuggerDisplay, FieldType, Util.ToDebugString(InstructionInlines.Content.ToString()));

		#endregion // Properties

		/// <summary>
		/// Refreshes <see cref="Field.Info" /> based on internal inline elements.
		/// </summary>
		internal void RefreshInfo()
		{
			Info = Fields.FieldInfo.Parse(GetInstructionText());
		}

		internal void ClearInfo()
		{
			Info = null;
		}

		#region Methods

		/// <summary>
		/// Gets the instruction text after resolving the field.
		/// </summary>
		/// <seealso cref="Field.FieldType" />
		public string GetInstructionText()
		{
			var builder = new StringBuilder();
			AppendInstructionText(builder, instructionInlines);
			// Trim removes the leading and trailing spaces that instruction runs usually carry, so
			// " PAGE " yields "PAGE".
			return builder.ToString().Trim();
		}

		/// <summary>
		/// Recursively appends the instruction text for the given inlines to the builder.
		/// </summary>
		/// <param name="builder">Builder where the text is appended.</param>
		/// <param name="inlines">Inlines to add text from.</param>
		private static void AppendInstructionText(StringBuilder builder, IEnumerable<Inline> inlines)
		{
			foreach (var inline in inlines)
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
						// Recursive call covers runs inside the content control.
						AppendInstructionText(builder, ((CustomMarkups.InlineContentControl)inline).Inlines);
						break;
					case ElementType.AlignmentTab:
						builder.Append('\t');
						break;
					case ElementType.Field:
						// Fields might be nested inside fields instruction texts.
						var field = (Field)inline;
						// A nested updatable field contributes its resolved result, not its own
						// instruction text, so the outer instruction reads as it would after
						// nested fields are computed.
						if (Fields.FieldResolver.IsUpdatableField(field.FieldType))
						{
							AppendInstructionText(builder, Fields.FieldResolver.Resolve(field));
						}
						else if (Fields.FieldResolver.IsExternalPageRelated(field.FieldType) && field.ResultInlines != null)
						{
							// Sometimes fields can be only found in result inlines.
							AppendInstructionText(builder, field.ResultInlines);
						}
						break;
					default:
						// Any inline kind not listed above (for example a hyperlink, shape or
						// picture) discards all text gathered so far and stops the walk, so the
						// instruction text is empty rather than partial; callers such as
						// RefreshInfo then parse an empty string.
						builder.Length = 0;
						return;
					// Bookmark markers carry no instruction text and are skipped without clearing
					// the builder, unlike the default case above.
					case ElementType.BookmarkStart:
					case ElementType.BookmarkEnd:
						break;
				}
			}
		}

		/// <summary>
		/// Updates the result for updatable fields.
		/// </summary>
		public void Update()
		{
			if (Fields.FieldResolver.IsUpdatableField(FieldType))
			{
				// Materialize resolved inlines before clearing result content,
				// as formatting might derive from current result inlines.
				var result = Fields.FieldResolver.Resolve(this).ToArray();
				ResultInlines.Clear();
				foreach (var inline in result)
				{
					// An inline still attached to another collection is detached first, since Add
					// into ResultInlines expects an element without a parent collection.
					if (inline.ParentCollection != null)
						inline.ParentCollection = null;

					ResultInlines.Add(inline);
				}
			}
		}

		/// <summary>
		/// Creates a new <see cref="Field" /> instance that has the same property values as this instance.
		/// </summary>
		/// <param name="cloneResult">Indicates whether the field's result should be cloned.</param>
		/// <returns>A new <see cref="Field" /> instance that has the same property values as this instance.</returns>
		public new Field Clone(bool cloneResult)
		{
			return (Field)base.Clone(cloneResult);
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			// The revision is cloned separately because the cloning constructor copies only info,
			// the lock and dirty flags and form data.
			return new Field(destinationDocument, this) { Revision = Revision?.Clone() };
		}

		internal override void Accept(Visitors.IElementVisitor visitor)
		{
			visitor.Visit(this);
		}

		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
		{
			// Instruction and result accept different sets of element types: only the result
			// accepts groups and charts.
			if (content == instructionInlines)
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
			else if (content == resultInlines || content?.Parent == this)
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
		}

		#endregion // Methods

		internal void SetResult(string value)
		{
			// Formatting is read before the result is cleared, because it can come from the
			// current result runs.
			var resultInlineFormatting = Fields.FieldResolver.GetCharacterFormatting(this);

			resultInlines.Clear();

			// Escaping turns tabs and line breaks in the value into special characters, each
			// carrying the formatting read above.
			var inlines = Run.EscapeSpecialCharacters(Document, value, resultInlineFormatting);

			foreach (var inline in inlines)
				resultInlines.Add(inline);
		}

		/// <summary>
		/// Computes a new character format to be used for fields imported from OpenXML or legacy Word file.
		/// </summary>
		/// <returns>Clone of this field's character format, or null if there is none.</returns>
		internal CharacterFormat GetResultFormat()
		{
			// For hand-written REF fields in Word, the result text preserves the formatting of the original field its result contained.
			if (Info != null && Info.PreserveFormatting)
			{
				// Get the run after the field's begin and begin/end markers
				var seenMarker = false;
				// Runs are visited in document order, including nested ones; the first run that
				// does not end with the marker, or the run right after the first marker, supplies
				// the format.
				foreach (Run run in GetChildElements(true, ElementType.Run))
				{
					if (seenMarker)
						return run.CharacterFormat?.Clone();

					// Cannot rely on FLDCHAR since the field may be inside content control in paragraph mark
					if (run.Text.EndsWith("«", StringComparison.Ordinal))
						seenMarker = true;
					else
						return run.CharacterFormat?.Clone();
				}
			}

			// Without PreserveFormatting, or when no run qualifies, the field's own format is
			// used; the getter never returns null, so this always yields a clone.
			return CharacterFormat?.Clone();
		}

		#region IContentElement Members

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		IEnumerable<ElementCollection> IContentElement.Content
		{
			get
			{
				// Only the result inlines are exposed as content; instruction inlines are not
				// enumerated here.
				yield return resultInlines;
			}
		}

		#endregion // IContentElement Members

		bool Document.StyleImplementation.IResolver<Document.StyleImplementation.CharacterFormatData>.TryResolve<U>(Func<Document.StyleImplementation.CharacterFormatData, U> resolverFunc, out U value)
		{
			return StyleImplementation.CharacterFormatVisitor<U>.TryResolve<U>(this, resolverFunc, out value);
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		Document.StyleImplementation.CharacterFormatData Utilities.Flyweight.IFlyweightProvider<Document.StyleImplementation.CharacterFormatData>.Item
		{
			get
			{
				return formatData;
			}
			set
			{
				// A null item is replaced by the empty format so formatData is never null, which
				// Document relies on.
				formatData = (value != null) ? value : Document.FormatCache.EmptyCharacterFormatData;
			}
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		Document.Utilities.Flyweight.FlyweightFactory<Document.StyleImplementation.CharacterFormatData> Utilities.Flyweight.IFlyweightProvider<Document.StyleImplementation.CharacterFormatData>.Factory => formatData.Document.FormatCache.CharacterFormatDataCache;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		Color StyleImplementation.IBackgroundColorElement.BackgroundColor => this.CharacterFormat.BackgroundColor;
	}
}
