/*
 * Maps logical pen moves straight onto screen axes: the pen starts at the top-left corner of the
 * guide box, and right, down, left and up move it the same way on screen.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	internal sealed class RightOrientedDrawingContext : ShapeDrawingContext
	{
		public override void StartDrawing(PresetGuides guides)
		{
			this.CurrentLeft = guides.l;
			this.CurrentTop = guides.t;
		}

		public override void MoveRight(double length)
		{
			this.CurrentLeft += length;
		}

		public override void MoveDown(double length)
		{
			this.CurrentTop += length;
		}

		public override void MoveLeft(double length)
		{
			this.CurrentLeft -= length;
		}

		public override void MoveUp(double length)
		{
			this.CurrentTop -= length;
		}
	}
}
