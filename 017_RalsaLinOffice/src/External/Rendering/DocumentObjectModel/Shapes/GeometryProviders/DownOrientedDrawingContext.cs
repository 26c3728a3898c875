/*
 * Maps the logical pen moves of ShapeDrawingContext onto the box turned a quarter turn clockwise:
 * the pen starts at the top-right corner, logical right moves it down and logical down moves it
 * left.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	internal sealed class DownOrientedDrawingContext : ShapeDrawingContext
	{
		public override void StartDrawing(PresetGuides guides)
		{
			this.CurrentLeft = guides.l + guides.w;
			this.CurrentTop = guides.t;
		}

		public override void MoveRight(double length)
		{
			this.CurrentTop += length;
		}

		public override void MoveDown(double length)
		{
			this.CurrentLeft -= length;
		}

		public override void MoveLeft(double length)
		{
			this.CurrentTop -= length;
		}

		public override void MoveUp(double length)
		{
			this.CurrentLeft += length;
		}
	}
}
