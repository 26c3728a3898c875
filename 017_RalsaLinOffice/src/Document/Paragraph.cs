/*
 * Models a paragraph as an owned collection of inline children plus three formatting slots:
 * paragraph format, list format, and character format for the paragraph mark. Each slot holds
 * flyweight data shared through the document's format cache. The public format properties return
 * wrapper objects bound to this paragraph, and those wrappers read and write through the explicit
 * IFlyweightProvider Item and Factory members. Inherited values are resolved through the IResolver
 * members. The paragraph revision travels with the paragraph-mark character data, so a mark
 * tracked as deleted hides the paragraph's own list data, and list values then fall back to the
 * paragraph style.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a paragraph in a Document model.
    /// </summary>
    public sealed class Paragraph:Block, IContentElement, IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IListItemTarget, IListFormatProvider, IFormatProvider<ListFormatData>, IResolver<ListFormatData>, IFlyweightProvider<ListFormatData>, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>, IBackgroundColorElement
    {
        /// <summary>
        /// A single static generator shared by every paragraph; Id draws from it only when a
        /// paragraph has no identifier yet.
        /// </summary>
        private static readonly Random random = new Random();

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly InlineCollection inlines;

        /// <summary>
        /// Holds a shared flyweight instance that starts as the cache's empty data for a new
        /// paragraph; the Document property reads through this field, so it must be set before
        /// Document is used.
        /// </summary>
        internal ParagraphFormatData paragraphFormatData;

        /// <summary>
        /// Null means the paragraph has no direct list formatting; the IFlyweightProvider Item
        /// getter substitutes the cached empty instance, and HasDefaultFormat requires this to be
        /// null.
        /// </summary>
        internal ListFormatData listFormatData;

        /// <summary>
        /// Besides the mark's character formatting, this data carries the paragraph revision that
        /// GetTrackChangeListFormatData inspects.
        /// </summary>
        private CharacterFormatData characterFormatForParagraphMarkData;

        /// <summary>
        /// Initializes a new instance of a paragraph object.
        /// </summary>
        public Paragraph(DocumentModel document):this(document, (Paragraph)null)
        {
        }

        /// <summary>
        /// Initializes a new instance of a paragraph object with a text.
        /// </summary>
        /// <param name="document">Source document of paragraph.</param>
        /// <param name="text">Initial text value for paragraph.</param>
        public Paragraph(DocumentModel document, string text)
            : this(document, Run.EscapeSpecialCharacters(document, text, null))
        {
        }

        /// <summary>
        /// Initializes a new instance of paragraph class with a list of inline objects.
        /// </summary>
        public Paragraph(DocumentModel document, IEnumerable<Inline> items)
            : this(document)
        {
            // The chained constructor has already built an empty paragraph when this check runs,
            // so a null argument discards that instance.
            if(items==null)
                throw new ArgumentNullException("items");
            foreach(Inline b in items)
            {
                // Items are added in enumeration order through the collection created with this
                // paragraph as parent.
                this.inlines.Add(b);
            }
        }

        /// <summary>
        /// Initializes a new instance of Paragraph with a set of inline objects.
        /// </summary>
        public Paragraph(DocumentModel document, params Inline[] items):this(document, (IEnumerable<Inline>)items)
        {
        }

        #region IFlyweightProvider
        /// <summary>
        /// -1 is the "not yet assigned" marker checked by the Id getter.
        /// </summary>
        private int paragraphId = -1;

        #endregion

        #region constructors
        /// <summary>
        /// With a null source both format fields start as the shared empty instances; with a
        /// source, as CreateCloneInstance passes, they start null and nothing is copied from the
        /// source here.
        /// </summary>
        private Paragraph(DocumentModel document, Paragraph source):base(document)
        {
            this.paragraphFormatData = (source == null) ? document.FormatCache.EmptyParagraphFormatData : null;
            this.characterFormatForParagraphMarkData = ((source == null) ? document.FormatCache.EmptyCharacterFormatData : null);
            this.inlines = new InlineCollection(this);
        }
        #endregion

        /// <summary>
        /// Gets the element type.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get { return ElementType.Paragraph; }
        }

        /// <summary>
        /// Useful to index all elements in Document hierarchy.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            get
            {
                // The document is taken from the paragraph format data rather than a stored field.
                return this.paragraphFormatData.Document;
            }
        }

        /// <summary>
        /// Gets the collection of inline objects associated with a paragraph.
        /// </summary>
        public InlineCollection Inlines
        {
            get { return this.inlines; }
        }
        /// <summary>
        /// Gets sets the paragraph format.
        /// </summary>
        public ParagraphFormat ParagraphFormat
        {
            get
            {
                // Each read builds a new wrapper bound to this paragraph, so two reads are
                // different objects that edit the same underlying data.
                return new ParagraphFormat(this);
            }
            [param: System.Diagnostics.CodeAnalysis.AllowNull]
            set
            {
                //Setting null implies setting paragraph format back to default paragraph format.
                if(value==null)
                {
                    // Null resets to the shared empty data and returns before the revision is
                    // touched.
                    this.paragraphFormatData = this.Document.FormatCache.EmptyParagraphFormatData;
                    return;
                }
                // The field is passed by ref so SetOwner can swap in a different shared instance;
                // the existing format revision is then pointed back at this paragraph.
                value.SetOwner(this, ref this.paragraphFormatData);
                if(this.ParagraphFormatRevision != null)
                    this.ParagraphFormatRevision.RevisedElement = this;
            }
        }

        /// <summary>
        /// Gets sets The list format in which paragraph should appear.
        /// </summary>
        public ListFormat ListFormat
        {
            get
            {
                return new ListFormat(this);
            }
            [param: System.Diagnostics.CodeAnalysis.AllowNull]
            set
            {
                //Setting null should remove list formatting for the paragraph.
                if(value==null)
                {
                    // Clearing to null removes direct list data; list values may still resolve
                    // from the paragraph style afterwards.
                    this.listFormatData = null;
                    return;
                }
                // Unlike the other two format setters, no field is passed by ref here.
                value.SetOwner(this);
            }
        }

        /// <summary>
        /// Gets sets the character formatting that is applied to Paragraph Mark.
        /// </summary>
        public CharacterFormat CharacterFormatForParagraphMark
        {
            get
            {
                return new CharacterFormat(this);
            }
            [param: System.Diagnostics.CodeAnalysis.AllowNull]
            set
            {
                if(value==null)
                {
                    // Null restores the shared empty character data, which is what
                    // HasDefaultFormat compares against.
                    this.characterFormatForParagraphMarkData = this.Document.FormatCache.EmptyCharacterFormatData;
                    return;
                }
                // After the mark format is replaced, both the paragraph revision and the mark's
                // format revision are re-pointed at this paragraph, because both are read through
                // the mark format.
                value.SetOwner(this, ref this.characterFormatForParagraphMarkData);
                if(this.Revision != null)
                {
                    this.Revision.RevisedElement = this;
                }
                if(this.CharacterFormatForParagraphMarkRevision != null)
                {
                    this.CharacterFormatForParagraphMarkRevision.RevisedElement = this;
                }
            }
        }

        /// <summary> Gets the ListItem for this paragraph.</summary>
        /// <value>The respective ListItem instance this paragraph returns.</value>
        public ListItem ListItem
        {
            get
            {
                // Returns null when the document has no list item collection or the list format
                // does not mark this paragraph as a list.
                ListItemCollection listItems = this.Document.listItems;
                if(listItems != null && this.ListFormat.IsList)
                {
                    return listItems.GetListItem(this);
                }
                return null;
            }
        }
        /// <summary>
        /// Gets or sets paragraph revision.
        /// </summary>
        public Revision Revision
        {
            get
            {
                // The paragraph revision is stored on the paragraph-mark character format, not on
                // the paragraph itself.
                return this.CharacterFormatForParagraphMark.ParagraphRevision;
            }
            set
            {
                if(value == null)
                {
                    this.CharacterFormatForParagraphMark.ParagraphRevision = null;
                    return;
                }
                // Only insert, delete, move-from and move-to revisions are accepted; for example,
                // a FormatChange revision throws here.
                if(value.RevisionType != RevisionType.Insert && value.RevisionType != RevisionType.Delete && value.RevisionType != RevisionType.MoveFrom && value.RevisionType != RevisionType.MoveTo)
                {
                    throw new InvalidOperationException("Invalid revision type for Paragraph: " + value.RevisionType.ToString());
                }
                // The revision is tied to this paragraph before it is attached to the mark format.
                value.RevisedElement = this;
                this.CharacterFormatForParagraphMark.ParagraphRevision = value;
            }
        }
        /// <summary>
        /// Gets or sets CharacterFormatForParagraphMark revision.
        /// </summary>
        public CharacterFormatRevision CharacterFormatForParagraphMarkRevision
        {
            get
            {
                return CharacterFormatForParagraphMark.FormatRevision;
            }
            set
            {
                if(value == null)
                {
                    this.CharacterFormatForParagraphMark.FormatRevision = null;
                    return;
                }
                // Only FormatChange revisions describe a change to the mark's character
                // formatting; any other type throws.
                if(value.RevisionType != RevisionType.FormatChange)
                { 
                    throw new InvalidOperationException("Invalid revision type for Character format change: "+ value.RevisionType.ToString());
                }
                value.RevisedElement = this;
                // The revision is tied to this paragraph and its document before being stored.
                value.DocumentModel = this.Document;
                this.CharacterFormatForParagraphMark.FormatRevision = value;
            }
        }
        /// <summary>
        /// Gets or sets ParagraphFormatRevision revision.
        /// </summary>
        public ParagraphFormatRevision ParagraphFormatRevision
        {
            get
            {
                return this.ParagraphFormat.FormatRevision;
            }
            set
            {
                if(value == null)
                {
                    this.ParagraphFormat.FormatRevision = null;
                    return;
                }
                if(value.RevisionType != RevisionType.FormatChange)
                {
                    throw new InvalidOperationException("Invalid revision type for Paragraph format change: "+ value.RevisionType.ToString());
                }
                value.RevisedElement = this;
                value.DocumentModel = this.Document;
                // A revision whose recorded format has no style takes the paragraph's current
                // style, so the recorded format always names a style once stored.
                if(value.ParagraphFormat.Style==null)
                {
                    value.ParagraphFormat.Style = this.ParagraphFormat.Style;
                }
                this.ParagraphFormat.FormatRevision = value;
            }
        }

        /// <summary>
        /// Useful to determine wether a paragraph is written to output stream or not.
        /// </summary>
        /// <returns>True if paragraph has default format.</returns>
        internal bool HasDefaultFormat(Style defaultParagraphStyle)
        {
            // True only when there is no list data, the mark data is exactly the cached empty
            // instance, and the paragraph data is either the empty instance or partially equal to
            // it with defaultParagraphStyle as its style; a paragraph differing only by having the
            // default style set therefore still counts as default.
            return this.listFormatData == null && ReferenceEquals(characterFormatForParagraphMarkData, this.Document.FormatCache.EmptyCharacterFormatData) && (ReferenceEquals(paragraphFormatData, this.Document.FormatCache.EmptyParagraphFormatData) || (paragraphFormatData.PartiallyEquals(this.Document.FormatCache.EmptyParagraphFormatData) && ReferenceEquals(paragraphFormatData.Style, defaultParagraphStyle)));
        }

        ///<summary>
        /// Creates a shallow copy of instance.
        ///</summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // Uses the private constructor with this paragraph as source, so the new instance has
            // an empty inline collection and null format fields.
            return new Paragraph(destinationDocument, this);
        }

        /// <summary>
        ///Creates a deep copy of a paragraph.
        /// </summary>
        /// <param name="cloneDescendants">True if descendants should also be cloned in resulting paragraph.</param>
        /// <returns>A deep copy of the paragraph object</returns>
        public Paragraph Clone(bool cloneDescendants)
        {
            // The base clone builds the copy; the cast only narrows the result to Paragraph.
            return (Paragraph)base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Gets the child element types that this element supports in the given content element.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Answers only for this paragraph's own inline collection; any other collection, or
            // null, yields no types.
            if(content == null || !ReferenceEquals(content.Parent, this))
            {
                yield break;
            }
            yield return ElementType.Run;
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
            yield break;
        }

        /// <summary>
        /// Gets list format data that is visible on output stream.
        /// </summary>
        private ListFormatData GetTrackChangeListFormatData()
        {
            // A paragraph whose mark revision is a deletion reports no list data; any other
            // revision type, or no revision, returns the stored list data, which may itself be
            // null.
            if(this.characterFormatForParagraphMarkData.ParagraphRevision?.RevisionType == Tracking.RevisionType.Delete)
            {
                return null;
            }
            return listFormatData;
        }

        internal int Id
        {
            get
            {
                // Random.Next never returns -1, so once drawn the identifier stays fixed; values
                // are not checked for uniqueness across paragraphs.
                if(paragraphId == -1)
                {
                    paragraphId = random.Next();
                }
                return this.paragraphId;
            }
            set
            {
                // Setting -1 makes the next read draw a fresh random value.
                paragraphId = value;
            }
        }

        #region IContentElement
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                // A paragraph exposes exactly one child collection, its inlines.
                yield return this.inlines;
            }
        }
        #endregion

        /// <summary>
        /// Implements a VisitorPattern resulting in Visitor.Visit(paragraphInstance).
        /// </summary>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        #region Format management all internal methods and attributes are from here.
        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            // Resolution of inherited paragraph format values is delegated to the paragraph format
            // visitor.
            return ParagraphFormatVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get { return this.paragraphFormatData; }
            // Null is replaced with the shared empty data, so this field is never null after a set
            // through the provider.
            set {this.paragraphFormatData = value??this.Document.FormatCache.EmptyParagraphFormatData;}
        }


        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            // The cache is reached through the format data's document, the same path the Document
            // property uses.
            get { return this.paragraphFormatData.Document.FormatCache.ParagraphFormatDataCache; }

        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get { return this.characterFormatForParagraphMarkData; }
            // Null is replaced with the shared empty character data, keeping the reference
            // comparison in HasDefaultFormat meaningful.
            set { this.characterFormatForParagraphMarkData = value ?? this.Document.FormatCache.EmptyCharacterFormatData; }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            // Reached through the mark data's own document.
            get { return this.characterFormatForParagraphMarkData.Document.FormatCache.CharacterFormatDataCache; }
        }

        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            // Resolution of inherited mark formatting is delegated to its own visitor type.
            return CharacterFormatForParagraphMarkVisitor<U>.TryResolve(this, resolverFunc, out value);
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        Color IBackgroundColorElement.BackgroundColor
        {
            // The background color comes from the paragraph format wrapper.
            get { return this.ParagraphFormat.BackgroundColor; }
        }
        #endregion

        #region IListItemTarget
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        Element IListItemTarget.Element
        {
            get { return this;}
        }

        Element IListItemTarget.CloneElement(out CharacterFormat characterFormat)
        {
            // Only the paragraph shell is cloned, without inlines; the clone's mark format is
            // returned through the out parameter for the caller to adjust.
            Paragraph paragraph = this.Clone(cloneDescendants: false);
            characterFormat = paragraph.CharacterFormatForParagraphMark;
            return paragraph;
        }
        #endregion

        #region IListFormatProvider
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        int IListFormatProvider.ListLevelNumber
        {
            get
            {
                // Null when the paragraph has no visible list data or its level is unset, for
                // example when the mark is tracked as deleted.
                int? ilvl = GetTrackChangeListFormatData()?.Ilvl;
                if(ilvl.HasValue)
                {
                    return ilvl.Value;
                }
                // Falls back to the style's list level, and to 0 when there is no style; a
                // paragraph with no list data and no style reports level 0.
                if(this.paragraphFormatData != null && this.paragraphFormatData.Style != null)
                {
                    return ((IListFormatProvider)this.paragraphFormatData.Style).ListLevelNumber;
                }
                return 0;
            }
            set
            {
                // The new level is applied through the flyweight helper with this paragraph as the
                // list data provider.
                FlyweightUtilities.ExecuteModify<ListFormatData>(this, (data) => data.Ilvl = value);
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        ListFormatData IFlyweightProvider<ListFormatData>.Item
        {
            get
            {
                // Callers get the empty list data in place of null, while the field itself stays
                // null.
                if(this.listFormatData == null)
                {
                    return this.Document.FormatCache.EmptyListFormatData;
                }
                return this.listFormatData;
            }
            // Stores the value as given, including null, unlike the other two Item setters that
            // substitute empty data.
            set { this.listFormatData = value;}
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory
        {
            // The list data cache comes from the document's format cache.
            get { return this.Document.FormatCache.ListFormatDataCache; }
        }

        bool IResolver<ListFormatData>.TryResolve<U>(Func<ListFormatData, U> resolverFunc, out U value)
        {
            // The paragraph's own visible list data is tried first, then the style; a null result
            // from resolverFunc counts as unresolved. For example, if the paragraph sets only
            // Ilvl, a lookup of the list definition returns null here and falls through to the
            // style.
            ListFormatData trackChangeListFormatData = GetTrackChangeListFormatData();
            if(trackChangeListFormatData != null)
            {
                value = resolverFunc(trackChangeListFormatData);
                if(value != null)
                {
                    return true;
                }
            }
            if(paragraphFormatData != null && paragraphFormatData.Style != null)
            {
                return ((IResolver<ListFormatData>)paragraphFormatData.Style).TryResolve(resolverFunc, out value);
            }
            // Reached when neither the paragraph nor a style supplies the value.
            value = default(U);
            return false;
        }
        #endregion
    }
}
