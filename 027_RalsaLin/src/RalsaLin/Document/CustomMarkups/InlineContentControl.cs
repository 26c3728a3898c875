/*
 * Represents a content control placed inside a paragraph, holding inline children and a
 * ContentControlProperties object that points back to it. Update and UpdateSource pass to the
 * properties, which refresh the content or the XML mapping. The internal interface lets shared
 * content-control code write a value into the first run, compare text and test for emptiness
 * without knowing the concrete control type.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Document.Revisions;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.CustomMarkups
{
    public class InlineContentControl : Inline, IContentElement, IContentControl, IContentControlInternal
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly InlineCollection inlines;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ContentControlProperties properties;

        internal object? Tag { get; set; }

        /// <summary>
        /// Both the inline collection and the properties are created with this control as their
        /// owner.
        /// </summary>
        internal InlineContentControl(DocumentModel document) : base(document)
        {
            inlines = new InlineCollection(this);
            properties = new ContentControlProperties(this);
        }

        public InlineContentControl(DocumentModel document, ContentControlType contentControlType) : this(document)
        {
            ContentControlType = contentControlType;
        }

        /// <summary>
        /// A null items argument throws before anything is added. Items are added in the order
        /// given.
        /// </summary>
        public InlineContentControl(DocumentModel document, ContentControlType contentControlType, IEnumerable<Inline> items) : this(document, contentControlType)
        {
            if (items == null)
            {
                throw new ArgumentNullException(nameof(items));
            }

            foreach (Inline inline in items)
            {
                inlines.Add(inline);
            }
        }

        /// <summary>
        /// The cast picks the enumerable overload. Without it, the call would bind to this same
        /// constructor.
        /// </summary>
        public InlineContentControl(DocumentModel document, ContentControlType contentControlType, params Inline[] items) : this(document, contentControlType, (IEnumerable<Inline>)items)
        {
        }

        public ContentControlProperties Properties
        {
            get => properties;
            set => properties = value;
        }

        public InlineCollection Inlines => inlines;

        public ContentControlType ContentControlType { get; internal set; }

        public override ElementType ElementType => ElementType.InlineContentControl;

        public void Update()
        {
            properties.UpdateParentContent();
        }

        public void UpdateSource()
        {
            properties.UpdateXmlMapping();
        }

        /// <summary>
        /// The copy gets the control type, a cloned properties object re-parented to the copy, and
        /// a cloned revision if there is one. This method does not copy the inlines itself.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            InlineContentControl copy = new InlineContentControl(destinationDocument, ContentControlType);
            ContentControlProperties propertiesCopy = Properties.Clone();
            propertiesCopy.Parent = copy;
            copy.Properties = propertiesCopy;
            copy.Revision = Revision?.Clone();
            return copy;
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Lists the element types allowed as children of this control.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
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

        #region IContentElement Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return inlines;
            }
        }

        #endregion

        #region IContentControlInternal Members

        /// <summary>
        /// The internal Tag is exposed to the shared content-control code as preservation data.
        /// </summary>
        object? IContentControlInternal.PreservationData => Tag;

        void IContentControlInternal.SetContent(string value, CharacterFormat format, bool preserveExistingStyle)
        {
            SetValueInInlines(value, format, inlines, preserveExistingStyle);
        }

        /// <summary>
        /// The format is cloned so the run never shares the caller's instance. Only the first Run
        /// is written, and other inlines stay as they are. If there is no Run, one is appended with
        /// the value and format. With preserveExistingStyle true, an existing run keeps its own
        /// format.
        /// </summary>
        internal static void SetValueInInlines(string value, CharacterFormat? format, InlineCollection inlines, bool preserveExistingStyle)
        {
            format = format?.Clone();
            Run? run = (Run?)inlines.FirstOrDefault(inline => inline is Run);
            if (run == null)
            {
                // Insert new run with required value and style
                run = new Run(inlines.Parent.Document, value);
                run.CharacterFormat = format;
                inlines.Add(run);
            }
            else
            {
                // Set value of the found run using the same style or modify current one 
                run.Text = value;
                if (!preserveExistingStyle)
                {
                    run.CharacterFormat = format;
                }
            }
        }

        bool IContentControlInternal.ContainsValue(string? value)
        {
            // Line breaks are removed before comparing, so content "a\r\nb" matches the value
            // "ab".
            return Inlines.Content.ToString().Replace("\r\n", "") == value;
        }

        /// <summary>
        /// Emptiness counts inline elements, so a single run with empty text still counts as not
        /// empty.
        /// </summary>
        bool IContentControlInternal.IsContentEmpty => inlines.Count == 0;

        #endregion
    }
}
