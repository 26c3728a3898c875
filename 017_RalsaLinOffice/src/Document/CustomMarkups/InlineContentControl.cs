namespace RalsaLin.Office.Document.CustomMarkups
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Linq;
    using RalsaLin.Office.Document;
    using RalsaLin.Office.Document.Visitors;

    /// <summary>
    /// Defines an inline content control custom markup element.
    /// </summary>
    public class InlineContentControl : Inline, IContentElement, IContentControl, IContentControlInternal
    {
        internal object Tag { get; set; }

        /// <summary>
        /// The collection of inline elements that describes the content this content control wraps.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly InlineCollection inlines;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ContentControlProperties properties;

        /// <summary>
        /// Initializes a new instance of <see cref="InlineContentControl"/>.
        /// </summary>
        /// <param name="document">The <see cref= "DocumentModel" /> where the <see cref="InlineContentControl"/> resides.</param>
        internal InlineContentControl(DocumentModel document)
            : base(document)
        {
            // The collection is created with this control as its parent, so SetValueInInlines can
            // reach the document through inlines.Parent.
            this.inlines = new InlineCollection(this);
            // Both constructors that take a type chain through here, so Properties and Inlines are
            // never null right after construction.
            this.properties = new ContentControlProperties(this);
        }

        /// <summary>
        /// Initializes a new instance of <see cref="InlineContentControl"/>.
        /// </summary>
        /// <param name="document">The <see cref= "DocumentModel" /> where the <see cref="InlineContentControl"/> resides.</param>
        /// <param name="contentControlType">The type of the content control.</param>
        public InlineContentControl(DocumentModel document, ContentControlType contentControlType)
            : this(document)
        {
            // Set after the base constructor chain, so it is the only place a public caller fixes
            // the type; the setter stays internal.
            this.ContentControlType = contentControlType;
        }

        /// <summary>
        /// Initializes a new instance of <see cref="InlineContentControl"/>.
        /// </summary>
        /// <param name="document">The <see cref= "DocumentModel" /> where the <see cref="InlineContentControl"/> resides.</param>
        /// <param name="contentControlType">The type of the content control.</param>
        /// <param name="items">The collection of inline items that should be wrapped by the content control.</param>
        public InlineContentControl(DocumentModel document, ContentControlType contentControlType, IEnumerable<Inline> items)
            : this(document, contentControlType)
        {
            // Checked before the loop, so a null sequence fails with an argument error instead of
            // a null reference inside foreach.
            if (items == null)
            {
                throw new ArgumentNullException(nameof(items));
            }

            // Items are added one by one in the given order; an empty sequence leaves the control
            // empty, and IsContentEmpty then reports true.
            foreach (Inline inline in items)
            {
                this.inlines.Add(inline);
            }
        }

        /// <summary>
        /// Initializes a new instance of <see cref="InlineContentControl"/>.
        /// </summary>
        /// <param name="document">The <see cref= "DocumentModel" /> where the <see cref="InlineContentControl"/> resides.</param>
        /// <param name="contentControlType">The type of the content control.</param>
        /// <param name="items">The inline items that should be wrapped by the content control.</param>
        public InlineContentControl(DocumentModel document, ContentControlType contentControlType, params Inline[] items)
            : this(document, contentControlType, (IEnumerable<Inline>)items)
        {
        }

        /// <summary>
        /// Gets or sets the properties of this content control.
        /// </summary>
        public ContentControlProperties Properties
        {
            get { return this.properties; }
            // The setter takes any value, including null; Update and UpdateSource would then fail
            // with a null reference.
            set { this.properties = value; }
        }

        /// <summary>
        /// Gets the collection of elements that describes the content this content control wraps.
        /// </summary>
        public InlineCollection Inlines
        {
            get { return this.inlines; }
        }

        /// <summary>
        /// Gets the type of content control.
        /// </summary>
        public ContentControlType ContentControlType { get; internal set; }

        /// <summary>
        /// Gets the type of the element.
        /// </summary>
        public override ElementType ElementType
        {
            get { return ElementType.InlineContentControl; }
        }

        /// <summary>
        /// Updates the content control with latest data from MailMerge data source.
        /// </summary>
        public void Update()
        {
            this.properties.UpdateParentContent();
        }

        /// <summary>
        /// Updates the content control's mapping in MailMerge data source with latest data from the document.
        /// </summary>
        public void UpdateSource()
        {
            this.properties.UpdateXmlMapping();
        }

        /// <summary>
        /// Creates an internal clone of the current element.
        /// </summary>
        /// <param name="destinationDocument">The document where the clone should reside.</param>
        /// <returns>The clone of the current element.</returns>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // The clone gets a fresh, empty inline collection; only the type, properties and
            // revision are copied here, not the wrapped content.
            InlineContentControl clone = new InlineContentControl(destinationDocument, this.ContentControlType);
            ContentControlProperties propertiesClone = this.Properties.Clone();
            // The cloned properties must point at the clone, otherwise updates through them would
            // change the source control.
            propertiesClone.Parent = clone;
            clone.Properties = propertiesClone;

            // Revision may be null; the null-conditional keeps the clone's revision null in that
            // case.
            clone.Revision = Revision?.Clone();
            return clone;
        }

        /// <summary>
        /// Accepts the specified visitor.
        /// </summary>
        /// <param name="visitor">The visitor.</param>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Gets the collection of content types contained by the InlineContentControl.
        /// </summary>
        /// <param name="content">The element collection that describes the content.</param>
        /// <returns>The collection content types contained by the content control.</returns>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // The order of this list carries no meaning; it names every element type an inline
            // content control may hold, including nested inline content controls.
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
        }

        /// <summary>
        /// Gets all the content container elements in the current element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            // An inline content control exposes exactly one content container, its inline
            // collection.
            get { yield return this.inlines; }
        }

        object IContentControlInternal.PreservationData
        {
            get { return Tag; }
        }

        void IContentControlInternal.SetContent(string value, CharacterFormat format, bool preserveExistingStyle)
        {
            SetValueInInlines(value, format, inlines, preserveExistingStyle);
        }

        internal static void SetValueInInlines(string value, CharacterFormat format, InlineCollection inlines, bool preserveExistingStyle)
        {
            // The format is cloned so the run never shares a CharacterFormat instance with the
            // caller; a null format stays null.
            format = format?.Clone();
            // Only the first run receives the value; any later runs and non-run items are left as
            // they are.
            Run run = (Run)inlines.FirstOrDefault(inline => inline is Run);
            if (run == null)
            {
                // With no run present, a new run is appended after any existing items and always
                // takes the given format, whatever preserveExistingStyle says.
                Run newRun = new Run(inlines.Parent.Document, value);
                newRun.CharacterFormat = format;
                inlines.Add(newRun);
            }
            else
            {
                run.Text = value;
                // When preserveExistingStyle is true, the existing run keeps its own formatting
                // and only its text changes.
                if (!preserveExistingStyle)
                {
                    run.CharacterFormat = format;
                }
            }
        }

        bool IContentControlInternal.ContainsValue(string value)
        {
            // Line breaks are stripped before comparing, so content "a\r\nb" matches the value
            // "ab"; the comparison is otherwise exact and case-sensitive.
            return Inlines.Content.ToString().Replace("\r\n", string.Empty) == value;
        }

        bool IContentControlInternal.IsContentEmpty
        {
            // Counts items, not text: a control holding only an empty run is not considered empty.
            get { return this.inlines.Count == 0; }
        }
    }
}
