/*
 * Holds the drawing elements of a parent element, together with an assignable layout data value.
 */
namespace RalsaLin.Document.Drawing
{
    internal class DrawingCollection : ElementCollection<DrawingElement>
    {
        internal LayoutData LayoutData { get; set; }

        internal DrawingCollection(Element parent)
            : base(parent)
        {
        }
    }
}
