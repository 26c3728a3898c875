/*
 * Models a paragraph block that owns an inline collection and three format-data slots: paragraph
 * format, list format and the character format of the paragraph mark. The public format properties
 * hand out wrapper objects bound to this paragraph. The explicit flyweight-provider members route
 * reads, writes and factories for those slots to the document's FormatCache, and the resolver
 * members look values up in local data before falling back to the paragraph style. Tracked-change
 * revisions are not stored on the paragraph itself; they live on the mark's character format and
 * on the paragraph format, and each setter checks the revision type. When the paragraph mark
 * carries a Delete revision, its own list data is ignored, so list level and list values come from
 * the style instead.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Drawing;

namespace RalsaLin.Document
{
	public sealed class Paragraph : Block, IContentElement, RalsaLin.Document.StyleImplementation.IFormatProvider<RalsaLin.Document.StyleImplementation.ParagraphFormatData>, RalsaLin.Document.StyleImplementation.IResolver<RalsaLin.Document.StyleImplementation.ParagraphFormatData>, RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.ParagraphFormatData>, IListItemTarget, RalsaLin.Document.StyleImplementation.IListFormatProvider, RalsaLin.Document.StyleImplementation.IFormatProvider<RalsaLin.Document.StyleImplementation.ListFormatData>, RalsaLin.Document.StyleImplementation.IResolver<RalsaLin.Document.StyleImplementation.ListFormatData>, RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.ListFormatData>, RalsaLin.Document.StyleImplementation.IFormatProvider<RalsaLin.Document.StyleImplementation.CharacterFormatData>, RalsaLin.Document.StyleImplementation.IResolver<RalsaLin.Document.StyleImplementation.CharacterFormatData>, RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.CharacterFormatData>, RalsaLin.Document.StyleImplementation.IBackgroundColorElement
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly InlineCollection inlines;

		/// <summary>
		/// The value -1 means no id has been assigned yet. Random.Next returns a value from 0 to
		/// int.MaxValue - 1, so a generated id never collides with this sentinel.
		/// </summary>
		private int paragraphId = -1;

		internal RalsaLin.Document.StyleImplementation.ParagraphFormatData paragraphFormatData;

		internal RalsaLin.Document.StyleImplementation.ListFormatData listFormatData;

		private RalsaLin.Document.StyleImplementation.CharacterFormatData characterFormatForParagraphMarkData;

		private static readonly System.Random random = new System.Random();

		internal int Id
		{
			get
			{
				// The id is created lazily on first read and then kept. Setting it back to -1
				// makes the next read draw a new random id.
				if (paragraphId == -1)
				{
					paragraphId = random.Next();
				}
				return paragraphId;
			}
			set
			{
				paragraphId = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content
		{
			get
			{
				yield return inlines;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType => ElementType.Paragraph;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document => paragraphFormatData.Document;

		public InlineCollection Inlines => inlines;

		public ParagraphFormat ParagraphFormat
		{
			get
			{
				// A new wrapper is created on each read. Changes made through it reach this
				// paragraph because the wrapper is constructed with the paragraph itself.
				return new ParagraphFormat(this);
			}
			[param: AllowNull]
			set
			{
				// Assigning null restores the document's empty paragraph format data and returns
				// early, so the revision re-pointing below is skipped.
				if (value == (ParagraphFormat)null)
				{
					paragraphFormatData = Document.FormatCache.EmptyParagraphFormatData;
					return;
				}
				value.SetOwner(this, ref paragraphFormatData);
				// After the new format takes ownership, any format revision it carries is
				// re-pointed so that it refers to this paragraph.
				if (ParagraphFormatRevision != null)
				{
					ParagraphFormatRevision.RevisedElement = this;
				}
			}
		}

		public ListFormat ListFormat
		{
			get
			{
				return new ListFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == (ListFormat)null)
				{
					// Null here means the paragraph has no list formatting of its own. The
					// flyweight Item getter later substitutes the empty list data for it.
					listFormatData = null;
				}
				else
					value.SetOwner(this);
			}
		}

		public CharacterFormat CharacterFormatForParagraphMark
		{
			get
			{
				return new CharacterFormat(this);
			}
			[param: AllowNull]
			set
			{
				if (value == (CharacterFormat)null)
				{
					characterFormatForParagraphMarkData = Document.FormatCache.EmptyCharacterFormatData;
					return;
				}
				value.SetOwner(this, ref characterFormatForParagraphMarkData);
				// Both the paragraph revision and the mark-format revision are stored on the mark
				// format, so each one has its revised element set to this paragraph after
				// ownership changes.
				if (Revision != null)
				{
					Revision.RevisedElement = this;
				}
				if (CharacterFormatForParagraphMarkRevision != null)
				{
					CharacterFormatForParagraphMarkRevision.RevisedElement = this;
				}
			}
		}

		public ListItem ListItem
		{
			get
			{
				ListItemCollection listItemCollection = Document.listItems;
				// A list item exists only when the document has a list-item collection and this
				// paragraph's list format reports it as a list; otherwise the result is null.
				if (listItemCollection != null && ListFormat.IsList)
				{
					return listItemCollection.GetListItem(this);
				}
				return null;
			}
		}

		public RalsaLin.Document.Tracking.Revision Revision
		{
			get
			{
				// The paragraph-level revision (insert, delete or move) is kept on the paragraph
				// mark's character format rather than in a field of its own.
				return CharacterFormatForParagraphMark.ParagraphRevision;
			}
			set
			{
				if (value == null)
				{
					CharacterFormatForParagraphMark.ParagraphRevision = null;
				}
				else
				{
					// Only Insert, Delete, MoveFrom and MoveTo are accepted. For example, a
					// FormatChange revision throws here before anything is stored.
					if (value.RevisionType != RalsaLin.Document.Tracking.RevisionType.Insert && value.RevisionType != RalsaLin.Document.Tracking.RevisionType.Delete && value.RevisionType != RalsaLin.Document.Tracking.RevisionType.MoveFrom && value.RevisionType != RalsaLin.Document.Tracking.RevisionType.MoveTo)
					{
						throw new InvalidOperationException("Invalid revision type for Paragraph: " + value.RevisionType);
					}
					value.RevisedElement = this;
					CharacterFormatForParagraphMark.ParagraphRevision = value;
				}
			}
		}

		public RalsaLin.Document.Tracking.CharacterFormatRevision CharacterFormatForParagraphMarkRevision
		{
			get
			{
				return CharacterFormatForParagraphMark.FormatRevision;
			}
			set
			{
				if (value == null)
				{
					CharacterFormatForParagraphMark.FormatRevision = null;
				}
				else
				{
					// Only FormatChange revisions fit here. The revision is linked to this
					// paragraph and its document before it is stored on the mark format.
					if (value.RevisionType != RalsaLin.Document.Tracking.RevisionType.FormatChange)
					{
						throw new InvalidOperationException("Invalid revision type for Character format change: " + value.RevisionType);
					}
					value.RevisedElement = this;
					value.DocumentModel = Document;
					CharacterFormatForParagraphMark.FormatRevision = value;
				}
			}
		}

		public RalsaLin.Document.Tracking.ParagraphFormatRevision ParagraphFormatRevision
		{
			get
			{
				return ParagraphFormat.FormatRevision;
			}
			set
			{
				if (value == null)
				{
					ParagraphFormat.FormatRevision = null;
					return;
				}
				if (value.RevisionType != RalsaLin.Document.Tracking.RevisionType.FormatChange)
				{
					throw new InvalidOperationException("Invalid revision type for Paragraph format change: " + value.RevisionType);
				}
				value.RevisedElement = this;
				value.DocumentModel = Document;
				// If the recorded format in the revision has no style, it takes the current
				// paragraph style, so the revision does not lose the style.
				if (value.ParagraphFormat.Style == null)
				{
					value.ParagraphFormat.Style = ParagraphFormat.Style;
				}
				ParagraphFormat.FormatRevision = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		RalsaLin.Document.StyleImplementation.ParagraphFormatData RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.ParagraphFormatData>.Item
		{
			get
			{
				return paragraphFormatData;
			}
			set
			{
				// Null is replaced by the empty instance, so this path never leaves
				// paragraphFormatData null.
				paragraphFormatData = value ?? Document.FormatCache.EmptyParagraphFormatData;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		RalsaLin.Document.Utilities.Flyweight.FlyweightFactory<RalsaLin.Document.StyleImplementation.ParagraphFormatData> RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.ParagraphFormatData>.Factory
		{
			get
			{
				// The factory is reached through the format data's own document, so it needs
				// paragraphFormatData to be non-null.
				return paragraphFormatData.Document.FormatCache.ParagraphFormatDataCache;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		RalsaLin.Document.StyleImplementation.CharacterFormatData RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.CharacterFormatData>.Item
		{
			get
			{
				return characterFormatForParagraphMarkData;
			}
			set
			{
				characterFormatForParagraphMarkData = value ?? Document.FormatCache.EmptyCharacterFormatData;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		RalsaLin.Document.Utilities.Flyweight.FlyweightFactory<RalsaLin.Document.StyleImplementation.CharacterFormatData> RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.CharacterFormatData>.Factory
		{
			get
			{
				return characterFormatForParagraphMarkData.Document.FormatCache.CharacterFormatDataCache;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Color RalsaLin.Document.StyleImplementation.IBackgroundColorElement.BackgroundColor => ParagraphFormat.BackgroundColor;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Element IListItemTarget.Element => this;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int RalsaLin.Document.StyleImplementation.IListFormatProvider.ListLevelNumber
		{
			get
			{
				// The paragraph's own list level is used first, unless the mark is deleted. After
				// that the style's level is tried, and 0 is the default. For example, own Ilvl 2
				// gives 2; with a Delete revision on the mark, the style level is used, or 0 if
				// there is no style.
				int? ilvl = GetTrackChangeListFormatData()?.Ilvl;
				if (ilvl.HasValue)
				{
					return ilvl.Value;
				}
				if (paragraphFormatData != null && paragraphFormatData.Style != null)
				{
					return ((RalsaLin.Document.StyleImplementation.IListFormatProvider)paragraphFormatData.Style).ListLevelNumber;
				}
				return 0;
			}
			set
			{
				// The level is written through the flyweight helper with a delegate that sets
				// Ilvl, not by editing listFormatData directly.
				RalsaLin.Document.Utilities.Flyweight.FlyweightUtilities.ExecuteModify(this, delegate(RalsaLin.Document.StyleImplementation.ListFormatData data)
				{
					data.Ilvl = value;
				});
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		RalsaLin.Document.StyleImplementation.ListFormatData RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.ListFormatData>.Item
		{
			get
			{
				// Reads never return null because a missing list format maps to the empty
				// instance, but writes store the value as given, including null.
				return listFormatData ?? Document.FormatCache.EmptyListFormatData;
			}
			set
			{
				listFormatData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		RalsaLin.Document.Utilities.Flyweight.FlyweightFactory<RalsaLin.Document.StyleImplementation.ListFormatData> RalsaLin.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Document.StyleImplementation.ListFormatData>.Factory
		{
			get
			{
				return Document.FormatCache.ListFormatDataCache;
			}
		}

		/// <summary>
		/// Passing a null source selects the empty-format initialization in the private
		/// constructor.
		/// </summary>
		public Paragraph(DocumentModel document)
			: this(document, (Paragraph)null)
		{
		}

		/// <summary>
		/// The text is first converted into inlines by Run.EscapeSpecialCharacters and then added
		/// through the items constructor.
		/// </summary>
		public Paragraph(DocumentModel document, string text)
			: this(document, RalsaLin.Document.Run.EscapeSpecialCharacters(document, text, null))
		{
		}

		public Paragraph(DocumentModel document, IEnumerable<Inline> items)
			: this(document)
		{
			// Items are appended in enumeration order after the empty-format constructor has run.
			if (items == null)
			{
				throw new ArgumentNullException("items");
			}
			foreach (Inline item in items)
			{
				inlines.Add(item);
			}
		}

		public Paragraph(DocumentModel document, params Inline[] items)
			: this(document, (IEnumerable<Inline>)items)
		{
		}

		private Paragraph(DocumentModel document, Paragraph source)
			: base(document)
		{
			// With a source, that is when cloning, both data fields start null. Empty data is
			// assigned only for new paragraphs.
			paragraphFormatData = ((source == null) ? document.FormatCache.EmptyParagraphFormatData : null);
			characterFormatForParagraphMarkData = ((source == null) ? document.FormatCache.EmptyCharacterFormatData : null);
			inlines = new InlineCollection(this);
		}

		internal bool HasDefaultFormat(Style defaultParagraphStyle)
		{
			// A default format means there is no own list data, the mark format is exactly the
			// empty instance, and the paragraph format is either the empty instance or partially
			// equal to it with the given default style. The comparisons are by reference.
			if (listFormatData == null && characterFormatForParagraphMarkData == Document.FormatCache.EmptyCharacterFormatData && (paragraphFormatData == Document.FormatCache.EmptyParagraphFormatData || (paragraphFormatData.PartiallyEquals(Document.FormatCache.EmptyParagraphFormatData) && paragraphFormatData.Style == defaultParagraphStyle)))
			{
				return true;
			}
			return false;
		}

		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			// Passing this paragraph as the source makes the new instance start with null format
			// data in the destination document.
			return new Paragraph(destinationDocument, this);
		}

		public Paragraph Clone(bool cloneDescendants)
		{
			return (Paragraph)base.Clone(cloneDescendants);
		}

		internal override IEnumerable<ElementType> GetContentTypes(RalsaLin.Document.ElementCollection content)
		{
			// A Run is listed only when the collection being asked about belongs to this
			// paragraph. Every other type in the list is always returned.
			if (content != null && content.Parent == this)
			{
				yield return ElementType.Run;
			}
			yield return ElementType.SpecialCharacter;
			yield return ElementType.Shape;
			yield return ElementType.Group;
			yield return ElementType.TextBox;
			yield return ElementType.Picture;
			yield return ElementType.Field;
			yield return ElementType.Hyperlink;
			yield return ElementType.BookmarkStart;
			yield return ElementType.BookmarkEnd;
			yield return ElementType.PreservedInline;
			yield return ElementType.Note;
			yield return ElementType.InlineContentControl;
			yield return ElementType.Chart;
			yield return ElementType.CommentStart;
			yield return ElementType.CommentEnd;
			yield return ElementType.MoveRangeSeparator;
			yield return ElementType.AlignmentTab;
		}

		private RalsaLin.Document.StyleImplementation.ListFormatData GetTrackChangeListFormatData()
		{
			// A deleted paragraph mark hides this paragraph's own list data, so list lookups fall
			// through to the style.
			if (characterFormatForParagraphMarkData.ParagraphRevision?.RevisionType == RalsaLin.Document.Tracking.RevisionType.Delete)
			{
				return null;
			}
			return listFormatData;
		}

		internal override void Accept(RalsaLin.Document.Visitors.IElementVisitor visitor)
		{
			visitor.Visit(this);
		}

		bool RalsaLin.Document.StyleImplementation.IResolver<RalsaLin.Document.StyleImplementation.ParagraphFormatData>.TryResolve<U>(Func<RalsaLin.Document.StyleImplementation.ParagraphFormatData, U> resolverFunc, out U value)
		{
			return RalsaLin.Document.StyleImplementation.ParagraphFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
		}

		bool RalsaLin.Document.StyleImplementation.IResolver<RalsaLin.Document.StyleImplementation.CharacterFormatData>.TryResolve<U>(Func<RalsaLin.Document.StyleImplementation.CharacterFormatData, U> resolverFunc, out U value)
		{
			return RalsaLin.Document.StyleImplementation.CharacterFormatForParagraphMarkVisitor<U>.TryResolve(this, resolverFunc, out value);
		}

		Element IListItemTarget.CloneElement(out CharacterFormat characterFormat)
		{
			// The clone is made without descendants, so it carries formatting but no inlines. Its
			// mark format is handed back to the caller.
			Paragraph paragraph = Clone(cloneDescendants: false);
			characterFormat = paragraph.CharacterFormatForParagraphMark;
			return paragraph;
		}

		bool RalsaLin.Document.StyleImplementation.IResolver<RalsaLin.Document.StyleImplementation.ListFormatData>.TryResolve<U>(Func<RalsaLin.Document.StyleImplementation.ListFormatData, U> resolverFunc, out U value)
		{
			RalsaLin.Document.StyleImplementation.ListFormatData trackChangeListFormatData = GetTrackChangeListFormatData();
			if (trackChangeListFormatData != null)
			{
				value = resolverFunc(trackChangeListFormatData);
				// A null result from local data counts as unresolved, so lookup continues to the
				// style. For example, a property not set locally yields null and the style's value
				// is tried next.
				if ((object)value != null)
				{
					return true;
				}
			}
			if (paragraphFormatData != null && paragraphFormatData.Style != null)
			{
				return ((RalsaLin.Document.StyleImplementation.IResolver<RalsaLin.Document.StyleImplementation.ListFormatData>)paragraphFormatData.Style).TryResolve(resolverFunc, out value);
			}
			// There is no usable local value and no style, so the lookup reports failure with the
			// default value.
			value = default(U);
			return false;
		}
	}
}
