using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.Drawing
{
    /// <summary>
    /// A drawing the library does not model, kept as read (its Tag holds the markup) so that it
    /// is written back unchanged.
    /// </summary>
    public sealed class PreservedDrawingElement : DrawingElement
    {
        internal PreservedDrawingElement(DocumentModel document)
            : base(document)
        {
        }

        public override ElementType ElementType => ElementType.PreservedDrawingElement;

        internal override Element CreateCloneInstance(DocumentModel destinationDocument) =>
            new PreservedDrawingElement(destinationDocument) { Tag = Tag, Layout = Layout };

        internal override void Accept(IElementVisitor visitor) => visitor.Visit(this);
    }
}
