using System.Collections.Generic;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Drawing
{
    /// <summary>
    /// A group of drawings (shapes, pictures, text boxes, other groups) laid out together. Written
    /// from its callers.
    /// </summary>
    public sealed class Group : DrawingElement
    {
        internal Group(DocumentModel document)
            : base(document)
        {
            DrawingsInternal = new DrawingCollection(this);
        }

        internal Group(DocumentModel document, Layout layout)
            : base(document, layout)
        {
            DrawingsInternal = new DrawingCollection(this);
        }

        public override ElementType ElementType => ElementType.Group;

        internal DrawingCollection DrawingsInternal { get; }

        /// <summary>The drawings of the group, in drawing order.</summary>
        public IEnumerable<DrawingElement> Drawings => DrawingsInternal;

        /// <summary>The fill behind the group's drawings, or null.</summary>
        internal Brush Fill { get; set; }

        internal void Add(DrawingElement drawing) => DrawingsInternal.Add(drawing);

        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            var clone = Layout != null ? new Group(destinationDocument, Layout) : new Group(destinationDocument);
            clone.Fill = Fill;
            clone.Tag = Tag;
            return clone;
        }

        internal override void Accept(IElementVisitor visitor) => visitor.Visit(this);
    }
}
