/*
 * Builds a straight connector from (l, t) to (r, b) of the guide box and, when set, adds an arrow,
 * triangle, stealth, oval or diamond marker at either end. CalculateGeometry opens one path, adds
 * the line, then appends tail and head markers through AddLineEndPath. AddLineEndPath lays each
 * marker out pointing along +Y with its base above the tip, and Rotate turns it into the line's
 * direction. Text uses the whole guide box and the size equals the text size.
 */
namespace External.Rendering.DocumentObjectModel.Shapes.GeometryProviders
{
	using System;
	using System.Collections.Generic;

	using RalsaLin.Office.Drawing;

	internal sealed class LineGeometryCalculator : GeometryCalculator
	{
		/// <summary>
		/// Marker at (l, t); null draws no marker there.
		/// </summary>
		public LineEndProperties HeadEnd { get; set; }

		/// <summary>
		/// Marker at (r, b); null draws no marker there.
		/// </summary>
		public LineEndProperties TailEnd { get; set; }

		public LineGeometryCalculator(IDictionary<string, double> adjustValues)
			: base(adjustValues)
		{
		}

		public override Rect CalculateTextBounds(PresetGuides guides)
		{
			return new Rect(guides.l, guides.t, guides.w, guides.h);
		}

		public override Path CalculateGeometry(PresetGuides guides)
		{
			Path.Context context = new Path().Open().SetFillRule(FillRule.Nonzero).AddLine(new Point(guides.l, guides.t), new Point(guides.r, guides.b));

			if (TailEnd != null)
			{
				// The angle −atan2(dx, dy) turns a marker drawn along +Y onto the line: a
				// rightward line with dx > 0 and dy = 0 gives −π/2, so a wing at (w/2, −L) from
				// the tip rotates to (−L, −w/2), behind the tip.
				AddLineEndPath(context, TailEnd, new Point(guides.r, guides.b), - Math.Atan2(guides.r - guides.l, guides.b - guides.t));
			}

			if (HeadEnd != null)
			{
				// The differences are reversed so this marker points away from the line, toward
				// (l, t).
				AddLineEndPath(context, HeadEnd, new Point(guides.l, guides.t), -Math.Atan2(guides.l - guides.r, guides.t - guides.b));
			}

			return context.Close();
		}

		public override Size CalculateSize(Size textSize)
		{
			return textSize;
		}

		#region Private

		/// <summary>
		/// Each marker has its tip at end and its base Length above it (smaller Y) before being
		/// rotated about end; types not listed in the switch add nothing.
		/// </summary>
		private static void AddLineEndPath(Path.Context context, LineEndProperties lineEnd, Point end, double angle)
		{
			switch (lineEnd.Type)
			{
				case LineEndType.Arrow:
					// Arrow is an open V: the figure goes out to one wing, back to the tip, then
					// out to the other wing.
					Point pointA = new Point(end.X + lineEnd.Width / 2, end.Y - lineEnd.Length);
					Point pointB = new Point(end.X - lineEnd.Width / 2, end.Y - lineEnd.Length);
					context.BeginFigure(end, true, false).LineTo(Rotate(end, pointA, angle), true, false).LineTo(end, true, false).LineTo(Rotate(end, pointB, angle), true, false);
					break;
				case LineEndType.Triangle:
					// Triangle visits the tip and both base corners in one figure without
					// returning to the tip between them, unlike Arrow.
					Point pointC = new Point(end.X + lineEnd.Width / 2, end.Y - lineEnd.Length);
					Point pointD = new Point(end.X - lineEnd.Width / 2, end.Y - lineEnd.Length);
					context.BeginFigure(end, true, true).LineTo(Rotate(end, pointC, angle), true, false).LineTo(Rotate(end, pointD, angle), true, false);
					break;
				case LineEndType.Stealth:
					Point pointD1 = new Point(end.X + lineEnd.Width / 2, end.Y - lineEnd.Length);
					// E sits on the axis at half the length, so the back edge is notched inward
					// between the two wings.
					Point pointE = new Point(end.X, end.Y - lineEnd.Length / 2);
					Point pointF = new Point(end.X - lineEnd.Width / 2, end.Y - lineEnd.Length);
					context.BeginFigure(end, true, true).LineTo(Rotate(end, pointD1, angle), true, false).LineTo(Rotate(end, pointE, angle), true, false).LineTo(Rotate(end, pointF, angle), true, false);
					break;
				case LineEndType.Oval:
					// Circle centred on the endpoint with radius half the smaller of length and
					// width; length 6 and width 4 give radius 2.
					context.AddEllipse(end, new Size(Math.Min(lineEnd.Length, lineEnd.Width) / 2, Math.Min(lineEnd.Length, lineEnd.Width) / 2), true, true);
					break;
				case LineEndType.Diamond:
					// Diamond is centred on the endpoint, reaching Length/2 along the line both
					// ways and Width/2 across; the figure starts at the centre and ends back at G
					// to close the outline.
					Point pointG = new Point(end.X, end.Y - lineEnd.Length / 2);
					Point pointH = new Point(end.X + lineEnd.Width / 2, end.Y);
					Point pointI = new Point(end.X, end.Y + lineEnd.Length / 2);
					Point pointJ = new Point(end.X - lineEnd.Width / 2, end.Y);
					context.BeginFigure(end, true, true).LineTo(Rotate(end, pointG, angle), true, false).LineTo(Rotate(end, pointH, angle), true, false).LineTo(Rotate(end, pointI, angle), true, false).LineTo(Rotate(end, pointJ, angle), true, false).LineTo(Rotate(end, pointG, angle), true, false);
					break;
			}
		}

		/// <summary>
		/// Standard 2D rotation of pointToRotate about rotationBase: shift to base-relative
		/// coordinates, apply the cos/sin matrix, shift back, so the base itself stays fixed.
		/// </summary>
		private static Point Rotate(Point rotationBase, Point pointToRotate, double angle)
		{
			Point relative = new Point(pointToRotate.X - rotationBase.X, pointToRotate.Y - rotationBase.Y);
			Point newPoint;

			newPoint = new Point(relative.X * Math.Cos(angle) - relative.Y * Math.Sin(angle), relative.X * Math.Sin(angle) + relative.Y * Math.Cos(angle));

			return new Point(newPoint.X + rotationBase.X, newPoint.Y + rotationBase.Y);
		}

		#endregion
	}
}
