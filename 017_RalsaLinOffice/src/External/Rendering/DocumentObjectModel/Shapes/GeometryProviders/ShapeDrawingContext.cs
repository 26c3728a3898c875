/*
 * Keeps a pen position and the polyline it leaves: subclasses place the pen with StartDrawing and
 * map the four logical moves onto screen axes, MarkStart records the figure start and AddLine
 * appends the current position.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;

	internal abstract class ShapeDrawingContext
	{
		public double CurrentLeft { get; set; }

		public double CurrentTop { get; set; }

		public Point Start { get; private set; }

		public void MarkStart()
		{
			this.Start = new Point(CurrentLeft, CurrentTop);
		}

		public void AddLine()
		{
			this.Lines.Add(new Point(CurrentLeft, CurrentTop));
		}

		public void Clear()
		{
			this.Lines.Clear();
			this.Start = new Point();
			this.CurrentTop = 0;
			this.CurrentLeft = 0;
		}

		public abstract void StartDrawing(PresetGuides guides);

		public abstract void MoveRight(double length);

		public abstract void MoveDown(double length);

		public abstract void MoveLeft(double length);

		public abstract void MoveUp(double length);

		/// <summary>
		/// Shared across drawings, so Clear has to run before each new figure or earlier points
		/// remain.
		/// </summary>
		public IList<Point> Lines { get; } = new List<Point>();
	}
}
