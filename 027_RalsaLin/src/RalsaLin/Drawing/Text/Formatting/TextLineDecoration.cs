/*
 * Draws one underline or strikethrough of a text line in one of four styles. Bounds gives the
 * first stretch relative to the drawing origin. Each Segment continues to the right of the
 * previous stretch with its own colour and width, so a decoration crossing differently coloured
 * text is drawn as one piece. Solid flat-capped pens are drawn as filled rectangles, and other
 * pens as lines whose dash offsets carry across segments. Wavy styles use a repeating Bézier wave
 * aligned to a fixed horizontal grid, so separate pieces stay in phase.
 */
using System;
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Drawing.Text.Formatting
{
	internal readonly struct TextLineDecoration
	{
		/// <summary>
		/// Width of one wave period. Periods are laid on a grid shifted by wavySegmentXOffset.
		/// </summary>
		private const double wavySegmentWidth = 3;
		private const double wavySegmentXOffset = -0.75;
		private const double wavyPenWidth = 0.2;

		private readonly Segment[] segments;

		/// <summary>
		/// Stroke width for a style. Double uses a quarter of thickness per line, and wavy styles
		/// ignore thickness. With thickness 2 and penWidth 1 this gives Single 2, Double 0.5 and
		/// Wavy 0.2.
		/// </summary>
		internal static double GetPenWidth(TextDecorationStyle style, double thickness, double penWidth = 1)
		{
			switch (style)
			{
				case TextDecorationStyle.Single:
					return thickness * penWidth;
				case TextDecorationStyle.Double:
					return thickness / 4 * penWidth;
				case TextDecorationStyle.Wavy:
				case TextDecorationStyle.WavyDouble:
					return wavyPenWidth * penWidth;
				default:
					return thickness * penWidth;
			}
		}

		public Pen Pen { get; }

		public TextDecorationStyle Style { get; }

		public Rect Bounds { get; }

		public TextLineDecoration(Pen pen, TextDecorationStyle style, Rect bounds, TextLineDecoration.Segment[] segments)
		{
			this.Pen = pen;
			this.Style = style;
			this.Bounds = bounds;
			this.segments = segments;
		}

		/// <summary>
		/// Styles other than the four listed draw nothing.
		/// </summary>
		internal void Draw(DrawingContext drawingContext, Point origin)
		{
			switch (this.Style)
			{
				case TextDecorationStyle.Single:
					DrawSingle(drawingContext, origin, this.Pen, this.Bounds, this.segments);
					break;
				case TextDecorationStyle.Double:
					DrawDouble(drawingContext, origin, this.Pen, this.Bounds, this.segments);
					break;
				case TextDecorationStyle.Wavy:
					DrawWavy(drawingContext, origin, false, Pen, this.Bounds, this.segments);
					break;
				case TextDecorationStyle.WavyDouble:
					DrawWavy(drawingContext, origin, true, Pen, this.Bounds, this.segments);
					break;
			}
		}

		private static void DrawSingle(DrawingContext drawingContext, Point origin, Pen pen, Rect bounds, Segment[] segments)
		{
			bounds.Offset(origin.X, origin.Y);
			var solidPen = pen.DashStyle.IsSolid;

			// A solid flat-capped pen covers exactly a rectangle, so the bars are filled with the
			// pen's colour and drawn without an outline.
			if (solidPen && pen.LineCap == PenLineCap.Flat)
			{
				drawingContext.DrawRectangle(pen.Color, RalsaLin.Drawing.Pen.Empty, bounds);

				if (segments != null)
				{
					for (var i = 0; i < segments.Length; i++)
					{
						var segment = segments[i];
						// Each segment rectangle begins at the right edge of the previous one.
						bounds.X += bounds.Width;
						bounds.Width = segment.Width;
						drawingContext.DrawRectangle(segment.Color, RalsaLin.Drawing.Pen.Empty, bounds);
					}
				}
			}
			else
			{
				// The stroked line runs along the vertical centre of the bounds.
				var y = bounds.Y + bounds.Height / 2;
				var leftPoint = new Point(bounds.X, y);
				var rightPoint = new Point(bounds.X + bounds.Width, y);
				drawingContext.DrawLine(pen, leftPoint, rightPoint);

				if (segments != null)
				{
					var offsetPen = !solidPen;
					var dashesSum = offsetPen ? pen.DashStyle.DashesSum : 0.0;

					for (var i = 0; i < segments.Length; i++)
					{
						var segment = segments[i];
						pen = pen.SetColor(segment.Color);

						if (offsetPen)
						{
							var dashStyle = pen.DashStyle;
							// Dash lengths are in pen-width units, so the offset advances by the
							// previous stretch's length divided by the width, wrapped by the
							// pattern length. With width 2, stretch 0 to 10, offset 0 and
							// dashesSum 4, it becomes 5 % 4 = 1, continuing the pattern instead of
							// restarting it.
							pen = pen.SetDashStyle(dashStyle.SetOffset((rightPoint.X / pen.Width - (leftPoint.X / pen.Width - dashStyle.Offset)) % dashesSum));
						}

						leftPoint.X = rightPoint.X;
						rightPoint.X += segment.Width;
						drawingContext.DrawLine(pen, leftPoint, rightPoint);
					}
				}
			}
		}

		/// <summary>
		/// Draws two bars of pen width, one at the top edge and one at the bottom edge of the
		/// bounds, with the same segment and dash handling as DrawSingle.
		/// </summary>
		private static void DrawDouble(DrawingContext drawingContext, Point origin, Pen pen, Rect bounds, Segment[] segments)
		{
			bounds.Offset(origin.X, origin.Y);
			var solidPen = pen.DashStyle.IsSolid;

			if (solidPen && pen.LineCap == PenLineCap.Flat)
			{
				var left = bounds.X;
				var top = bounds.Y;
				var bottom = bounds.Y + bounds.Height - pen.Width;
				var width = bounds.Width;
				var height = pen.Width;
				drawingContext.DrawRectangle(pen.Color, RalsaLin.Drawing.Pen.Empty, new Rect(left, top, width, height));
				drawingContext.DrawRectangle(pen.Color, RalsaLin.Drawing.Pen.Empty, new Rect(left, bottom, width, height));

				if (segments != null)
				{
					for (int i = 0; i < segments.Length; i++)
					{
						var segment = segments[i];
						left += width;
						width = segment.Width;
						drawingContext.DrawRectangle(segment.Color, RalsaLin.Drawing.Pen.Empty, new Rect(left, top, width, height));
						drawingContext.DrawRectangle(segment.Color, RalsaLin.Drawing.Pen.Empty, new Rect(left, bottom, width, height));
					}
				}
			}
			else
			{
				var left = bounds.X;
				var right = bounds.X + bounds.Width;
				// Stroked lines are centred half a pen width inside the edges, so they cover the
				// same bands as the filled bars.
				var halfPenWidth = pen.Width / 2;
				var upperY = bounds.Y + halfPenWidth;
				var lowerY = bounds.Y + bounds.Height - halfPenWidth;
				drawingContext.DrawLine(pen, new Point(left, upperY), new Point(right, upperY));
				drawingContext.DrawLine(pen, new Point(left, lowerY), new Point(right, lowerY));

				if (segments != null)
				{
					var offsetPen = !solidPen;
					var dashesSum = offsetPen ? pen.DashStyle.DashesSum : 0.0;

					for (var i = 0; i < segments.Length; i++)
					{
						var segment = segments[i];
						pen = pen.SetColor(segment.Color);

						if (offsetPen)
						{
							var dashStyle = pen.DashStyle;
							pen = pen.SetDashStyle(dashStyle.SetOffset((right / pen.Width - (left / pen.Width - dashStyle.Offset)) % dashesSum));
						}

						left = right;
						right += segment.Width;
						drawingContext.DrawLine(pen, new Point(left, upperY), new Point(right, upperY));
						drawingContext.DrawLine(pen, new Point(left, lowerY), new Point(right, lowerY));
					}
				}
			}
		}

		/// <summary>
		/// Draws whole wave periods translated onto the grid and clips away what lies outside the
		/// decoration. For bounds from x 10 to 20, the start index is 3 with offset 1.75 and the
		/// end index is 6 with offset 0.25. Four periods are drawn from x 8.25 and clipped to width
		/// 4 * 3 - 1.75 - 0.25 = 10, beginning at x 10.
		/// </summary>
		private static void DrawWavy(DrawingContext drawingContext, Point origin, bool isDouble, Pen pen, Rect bounds, Segment[] segments)
		{
			var initialStartX = bounds.X;
			var halfPenWidth = pen.Width / 2;
			// Wave tops sit half a pen width below the top of the bounds, and wave height is
			// reduced by the pen width, so the stroke stays within the bounds.
			var bottom = origin.Y + bounds.Y + halfPenWidth;

			var height = bounds.Height;
			// For WavyDouble each wave gets half the height, and the second one is drawn middle
			// lower.
			var middle = isDouble ? height / 2 : double.NaN;

			var segmentSize = new Size(wavySegmentWidth, (isDouble ? middle : height) - pen.Width);

			int startIndex = GetWavySegmentStartIndex(initialStartX, out double startOffset);
			var translateX = startIndex * 3 + wavySegmentXOffset;

			double endX = initialStartX + bounds.Width;
			int endIndex = GetWavySegmentEndIndex(endX, out double endOffset);
			int segmentCount = endIndex - startIndex + 1;

			// Push and Pop confine this piece's translation and clip.
			drawingContext.Push();

			drawingContext.PrependTransform(Matrix.CreateTranslation(origin.X + translateX, bottom));

			// Clipping is needed only when the piece begins or ends partway through a period.
			if (startOffset > 0 || endOffset > 0)
			{
				drawingContext.IntersectClip(new Rect(startOffset, -halfPenWidth, segmentCount * 3 - startOffset - endOffset, height));
			}

			var path = CreateWavySegmentPath(segmentSize, segmentCount);
			drawingContext.DrawPath(Color.Empty, pen, path);

			if (isDouble)
			{
				drawingContext.PrependTransform(Matrix.CreateTranslation(0, middle));
				drawingContext.DrawPath(Color.Empty, pen, path);
			}

			drawingContext.Pop();

			if (segments != null)
			{
				for (var i = 0; i < segments.Length; i++)
				{
					var segment = segments[i];

					// A segment continues in the period where the previous piece ended. If that
					// piece ended exactly on a period boundary, the segment starts unclipped in
					// the next period. With endOffset 0.25 the start offset is 2.75, the same
					// point where the previous piece stopped.
					startIndex = endIndex;
					if (endOffset == 0)
					{
						startIndex++;
						startOffset = 0;
					}
					else
					{
						startOffset = wavySegmentWidth - endOffset;
					}

					translateX = startIndex * 3 + wavySegmentXOffset;

					endX += segment.Width;
					endIndex = GetWavySegmentEndIndex(endX, out endOffset);
					segmentCount = endIndex - startIndex + 1;

					drawingContext.Push();

					drawingContext.PrependTransform(Matrix.CreateTranslation(origin.X + translateX, bottom));

					if (startOffset > 0 || endOffset > 0)
					{
						drawingContext.IntersectClip(new Rect(startOffset, -halfPenWidth, segmentCount * 3 - startOffset - endOffset, height));
					}

					pen = pen.SetColor(segment.Color);

					path = CreateWavySegmentPath(segmentSize, segmentCount);
					drawingContext.DrawPath(Color.Empty, pen, path);

					if (isDouble)
					{
						drawingContext.PrependTransform(Matrix.CreateTranslation(0, middle));
						drawingContext.DrawPath(Color.Empty, pen, path);
					}

					drawingContext.Pop();
				}
			}
		}

		/// <summary>
		/// Returns the grid period containing xStart and how far into it xStart lies. x 10 shifts
		/// to 10.75, giving index 3 and leftClip 1.75.
		/// </summary>
		private static int GetWavySegmentStartIndex(double xStart, out double leftClip)
		{
			xStart -= wavySegmentXOffset;
			var index = (int)(xStart / wavySegmentWidth);
			leftClip = xStart - index * wavySegmentWidth;
			return index;
		}

		/// <summary>
		/// Returns the period containing xEnd and the distance from xEnd to that period's right
		/// edge. x 20 shifts to 20.75, giving index 6 and rightClip 0.25.
		/// </summary>
		private static int GetWavySegmentEndIndex(double xEnd, out double rightClip)
		{
			xEnd -= wavySegmentXOffset;
			var index = (int)(xEnd / wavySegmentWidth);
			rightClip = (index + 1) * wavySegmentWidth - xEnd;
			return index;
		}

		/// <summary>
		/// Each period rises from the bottom to the top at half width and falls back to the bottom
		/// at full width. It uses two cubic Béziers with control points at a quarter and three
		/// quarters of the width.
		/// </summary>
		private static Path CreateWavySegmentPath(Size segmentSize, int segmentCount)
		{
			var path = new Path();

			var pathContext = path.Open();
			var quarterWidth = segmentSize.Width * 0.25;
			var halfWidth = segmentSize.Width * 0.5;
			var threequarterWidth = segmentSize.Width * 0.75;
			var fullWidth = segmentSize.Width;
			var upperY = 0.0;
			var lowerY = segmentSize.Height;

			pathContext.BeginFigure(new Point(0, lowerY), false, false);

			double x1 = 0.0;
			for (var i = 0; i < segmentCount; i++)
			{
				var x2 = x1 + quarterWidth;
				var x3 = x1 + threequarterWidth;
				var x4 = x1 + fullWidth;

				pathContext.BezierTo(new Point(x2, lowerY), 
					new Point(x2, upperY), 
					new Point(x1 + halfWidth, upperY),
					true, 
					true)
					.BezierTo(
						new Point(x3, upperY),
						new Point(x3, lowerY), 
						new Point(x4, lowerY), 
						true, 
						true);

				x1 = x4;
			}

			pathContext.Close();

			return path;
		}

		/// <summary>
		/// One continuation of a decoration, drawn immediately right of the previous piece, Width
		/// wide, in Color.
		/// </summary>
		internal readonly struct Segment
		{
			public Color Color { get; }
			public double Width { get; }

			public Segment(Color color, double width)
			{
				this.Color = color;
				this.Width = width;
			}
		}
	}
}
