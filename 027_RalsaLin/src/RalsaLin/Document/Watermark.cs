/*
 * Base for watermarks kept in a header or footer. Each subclass supplies the Shape. Adding marks
 * the shape and inserts it at the very start of the first paragraph in Parent, so Parent must be
 * set first. Removing unmarks and detaches the shape, and also removes a paragraph or content
 * control left empty.
 */
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;

namespace RalsaLin.Document
{
	public abstract class Watermark
	{
		internal HeaderFooter Parent { get; set; }

		internal void AddShapeAsWatermark()
		{
			Shape.IsWatermark = true;

			// If the first block is not a paragraph, for example a table, a new paragraph is
			// inserted ahead of it.
			var nextParagraph = Parent.Blocks.Count > 0 ? Parent.Blocks[0] as Paragraph : null;
			if (nextParagraph == null)
			{
				nextParagraph = new Paragraph(Document);
				Parent.Blocks.Insert(0, nextParagraph);
			}
			nextParagraph.Inlines.Insert(0, Shape);
		}

		internal void RemoveShapeAsWatermark()
		{
			var watermark = Shape;
			watermark.IsWatermark = false;

			var parent = watermark.Parent;
			// A shape that was never attached is only unmarked.
			if (parent == null)
				return;
			watermark.ParentCollection.Remove(watermark);

			// Remove empty parent paragraph/container
			var paragraph = parent as Paragraph;
			if (paragraph != null && paragraph.Inlines.Count == 0)
			{
				var bcc = paragraph.Parent as BlockContentControl;
				// When the emptied paragraph is the control's only block, the whole control is
				// removed instead.
				if (bcc != null && bcc.Blocks.Count == 1)
					bcc.ParentCollection.Remove(bcc);
				else
					paragraph.ParentCollection.Remove(paragraph);
			}
		}

		internal static FloatingLayout GetCenteredBehindTheTextLayout(Size size, bool layoutInCell = true)
		{
			return new FloatingLayout(new HorizontalPosition(HorizontalPositionType.Center, HorizontalPositionAnchor.Margin),
				new VerticalPosition(VerticalPositionType.Center, VerticalPositionAnchor.Margin), new Size(size.Width, size.Height))
				   {
					   WrappingStyle = TextWrappingStyle.BehindText,
					   LayoutInCell = layoutInCell
				   };
		}

		internal abstract Shape Shape { get; }

		internal abstract void UpdateBeforeSave();

		private protected DocumentModel Document { get; set; }
	}
}
