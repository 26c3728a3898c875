using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.CustomMarkups
{
    /// <summary>
    /// Represents a block-level content control.
    /// </summary> 
    public class BlockContentControl : Block, IContentElement, IContentControl, IContentControlInternal
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BlockCollection blocks;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ContentControlProperties properties;

        internal object Tag { get; set; }

        /// <summary>
        /// Every control owns its own block collection, with this control as parent, and a
        /// properties object whose Parent points back here.
        /// </summary>
        internal BlockContentControl(DocumentModel document)
            : base(document)
        {
            blocks = new BlockCollection(this);
            properties = new ContentControlProperties(this);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="BlockContentControl" /> class.
        /// </summary>
        /// <param name="document">The owner document.</param>
        /// <param name="contentControlType">The content control type.</param>
        public BlockContentControl(DocumentModel document, ContentControlType contentControlType)
            : this(document)
        {
            ContentControlType = contentControlType;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="BlockContentControl" /> class.
        /// </summary>
        /// <param name="document">The owner document.</param>
        /// <param name="contentControlType">The content control type.</param>
        /// <param name="items">The blocks to assign to this content control.</param>
        public BlockContentControl(DocumentModel document, ContentControlType contentControlType, IEnumerable<Block> items)
            : this(document, contentControlType)
        {
            if (items == null)
            {
                throw new ArgumentNullException(nameof(items));
            }

            // Blocks are added in the order the caller gives them. A null items argument throws
            // before anything is added.
            foreach (Block block in items)
            {
                blocks.Add(block);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="BlockContentControl" /> class.
        /// </summary>
        /// <param name="document">The owner document.</param>
        /// <param name="contentControlType">The content control type.</param>
        /// <param name="items">The blocks to assign to this content control instance in the specified order.</param>
        public BlockContentControl(DocumentModel document, ContentControlType contentControlType, params Block[] items)
            : this(document, contentControlType, (IEnumerable<Block>)items)
        {
        }

        /// <summary>
        /// Gets or sets the properties of this block-level content control.
        /// </summary>
        public ContentControlProperties Properties
        {
            get
            {
                return properties;
            }

            internal set
            {
                properties = value;
            }
        }

        /// <summary>
        /// Gets the content blocks in this content control.
        /// </summary>
        public BlockCollection Blocks => blocks;

        /// <summary>
        /// Gets the type of this content control.
        /// </summary>
        public ContentControlType ContentControlType { get; internal set; }

        /// <summary>
        /// Gets a value that defines the type of this element.
        /// </summary>
        public override ElementType ElementType => ElementType.BlockContentControl;

        /// <summary>
        /// Only the type and the properties are copied here, and the blocks are not. The cloned
        /// properties are re-parented to the new control, because Checked, Date and other setters
        /// write through Parent.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            var result = new BlockContentControl(destinationDocument, ContentControlType);
            var resultProperties = Properties.Clone();
            resultProperties.Parent = result;
            result.Properties = resultProperties;
            return result;
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// These are the only element types a block-level content control accepts as children.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            yield return ElementType.Paragraph;
            yield return ElementType.Table;
            yield return ElementType.TableOfEntries;
            yield return ElementType.BlockContentControl;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return blocks;
            }
        }

        /// <summary>Refreshes the content of this content control by placing the bound shared data
        /// source value in the Source property in this content control.</summary>
        public void Update()
        {
            properties.UpdateParentContent();
        }

        /// <summary>Refreshes the bound shared data source value in the
        /// Source property by placing the content of this content control.</summary>
        public void UpdateSource()
        {
            properties.UpdateXmlMapping();
        }

        object IContentControlInternal.PreservationData => Tag;

        /// <summary>
        /// The value is written into the first paragraph. If there is none, an empty paragraph is
        /// appended first so that the value always has somewhere to go.
        /// </summary>
        void IContentControlInternal.SetContent(string value, CharacterFormat format, bool preserveExistingStyle)
        {
            var paragraph = (Paragraph)Blocks.FirstOrDefault(block => block is Paragraph);
            if (paragraph == null)
            {
                paragraph = new Paragraph(Document);
                Blocks.Add(paragraph);
            }

            InlineContentControl.SetValueInInlines(value, format, paragraph.Inlines, preserveExistingStyle);
        }

        /// <summary>
        /// Line breaks are removed before comparing, so a value only matches the first paragraph's
        /// text when that text has no line breaks of its own.
        /// </summary>
        bool IContentControlInternal.ContainsValue(string value)
        {
            var paragraph = (Paragraph)Blocks.FirstOrDefault(block => block is Paragraph);
            if (paragraph == null)
            {
                return false;
            }

            return paragraph.Content.ToString().Replace("\r\n", "") == value;
        }

        /// <summary>
        /// A control counts as empty only when it has no blocks at all. A single empty paragraph
        /// does not count as empty.
        /// </summary>
        bool IContentControlInternal.IsContentEmpty => blocks.Count == 0;
    }
}
