/*
 * Maps logical pen moves onto the box turned a half turn: the pen starts at the bottom-right
 * corner, logical right moves it left and logical down moves it up, so a figure traced toward the
 * right points left.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	internal sealed class LeftOrientedDrawingContext : ShapeDrawingContext
	{
		public override void StartDrawing(PresetGuides guides)
		{
			this.CurrentLeft = guides.l + guides.w;
			this.CurrentTop = guides.t + guides.h;
		}

		public override void MoveRight(double length)
		{
			this.CurrentLeft -= length;
		}

		public override void MoveDown(double length)
		{
			this.CurrentTop -= length;
		}

		public override void MoveLeft(double length)
		{
			this.CurrentLeft += length;
		}

		public override void MoveUp(double length)
		{
			this.CurrentTop += length;
		}
	}
}
