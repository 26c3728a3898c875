using System.Collections.Generic;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Drawing
{
    /// <summary>
    /// A group of drawings (shapes, pictures, text boxes, other groups) laid out together.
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

        /// <summary>
        /// The room that the outlines of the group's shapes take past their boxes (half the widest
        /// line, nested groups included), kept around the group when it is drawn as a picture.
        /// </summary>
        internal Padding CalculateRenderingPadding()
            => new Padding(GetOutlineExtent(this));

        private static double GetOutlineExtent(Group group)
        {
            double extent = 0;
            foreach (var drawing in group.DrawingsInternal)
            {
                if (drawing is Shape shape && shape.Outline != null)
                    extent = System.Math.Max(extent, shape.Outline.Width / 2);
                else if (drawing is Group nested)
                    extent = System.Math.Max(extent, GetOutlineExtent(nested));
            }

            return extent;
        }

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
