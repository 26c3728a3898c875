/*
 * The root visual for a page with given bounds; AppendWhitespace forwards to every ParagraphVisual
 * among its descendants.
 */
namespace External.Fixed.StructureRecognition
{
	internal sealed class PageVisual : ContainerVisual<Visual>
	{
		public PageVisual(Rectangle bounds)
		{
			this.Bounds = bounds;
		}

		public override VisualType VisualType
		{
			get { return VisualType.Page; }
		}

		public void AppendWhitespace()
		{
			foreach (var paragraph in this.GetDescendants<ParagraphVisual>())
				paragraph.AppendWhitespace();
		}
	}
}
