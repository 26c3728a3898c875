using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a watermark. 
    /// </summary>
    public abstract class Watermark
    {
        /// <summary>
        /// Gets a <see cref="Shape" /> object that represents the watermark.
        /// </summary>
        internal abstract RalsaLin.Office.Document.Drawing.Shape Shape
        {
            get;
        }

        /// <summary>
        /// Performs actions necessary to ensure correctness of the watermark data just before saving the document.
        /// </summary>
        internal abstract void UpdateBeforeSave();

        /// <summary>
        /// Set by derived constructors; AddShapeAsWatermark uses it when it has to create a
        /// paragraph.
        /// </summary>
        private protected DocumentModel Document
        {
            get;
            set;
        }

        internal HeaderFooter Parent
        {
            get;
            set;
        }

        /// <summary>
        /// Parent must be set before this is called. The shape is placed as the first inline of the
        /// first block, so it comes before all other header or footer content.
        /// </summary>
        internal void AddShapeAsWatermark()
        {
            Shape.IsWatermark = true;

            // If the first block is not a paragraph, for example a table, a new paragraph is
            // inserted in front of it.
            Paragraph paragraph = Parent.Blocks.Count > 0 ? Parent.Blocks[0] as Paragraph : null;
            if (paragraph == null)
            {
                paragraph = new Paragraph(Document);
                Parent.Blocks.Insert(0, paragraph);
            }
            paragraph.Inlines.Insert(0, Shape);
        }

        internal void RemoveShapeAsWatermark()
        {
            RalsaLin.Office.Document.Drawing.Shape shape = Shape;
            shape.IsWatermark = false;

            // The parent is captured before the removal, because afterwards the shape no longer
            // refers to it.
            Element parent = shape.Parent;
            // A shape that was never inserted has no parent, so only the flag is cleared.
            if (parent == null)
            {
                return;
            }
            shape.ParentCollection.Remove(shape);

            // If the shape was the only element in a paragraph, the otherwise-empty paragraph should also be removed.
            Paragraph paragraph = parent as Paragraph;
            if (paragraph != null && paragraph.Inlines.Count == 0)
            {
                BlockContentControl control = paragraph.Parent as BlockContentControl;
                // When the paragraph was the only block of a content control, the whole control is
                // removed, so no empty control is left behind.
                if (control != null && control.Blocks.Count == 1)
                {
                    control.ParentCollection.Remove(control);
                    return;
                }
                paragraph.ParentCollection.Remove(paragraph);
            }
        }

        // Lays out the shape behind the text, centered within the page margins.
        internal static FloatingLayout GetCenteredBehindTheTextLayout(Size size, bool layoutInCell = true)
        {
            FloatingLayout layout = new FloatingLayout
                (new HorizontalPosition(HorizontalPositionType.Center, HorizontalPositionAnchor.Margin),
                new VerticalPosition(VerticalPositionType.Center, VerticalPositionAnchor.Margin),
                new Size(size.Width, size.Height))
            {
                WrappingStyle = TextWrappingStyle.BehindText,
                LayoutInCell = layoutInCell
            };
            return layout;
        }
    }
}
