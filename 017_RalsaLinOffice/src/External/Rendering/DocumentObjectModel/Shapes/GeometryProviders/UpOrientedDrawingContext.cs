/*
 * Maps logical pen moves onto the box turned a quarter turn counterclockwise: the pen starts at
 * the bottom-left corner, logical right moves it up and logical down moves it right.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	internal sealed class UpOrientedDrawingContext : ShapeDrawingContext
	{
		public override void StartDrawing(PresetGuides guides)
		{
			this.CurrentLeft = guides.l;
			this.CurrentTop = guides.t + guides.h;
		}

		public override void MoveRight(double length)
		{
			this.CurrentTop -= length;
		}

		public override void MoveDown(double length)
		{
			this.CurrentLeft += length;
		}

		public override void MoveLeft(double length)
		{
			this.CurrentTop += length;
		}

		public override void MoveUp(double length)
		{
			this.CurrentLeft -= length;
		}
	}
}
