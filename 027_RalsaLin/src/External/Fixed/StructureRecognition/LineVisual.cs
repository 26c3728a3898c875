/*
 * Groups the content of one text line and recomputes its vertical extent around the first child's
 * baseline according to a line spacing rule, keeping its horizontal edges.
 */
using External.Fixed.Structure;
using RalsaLin.Collections;

namespace External.Fixed.StructureRecognition
{
	internal sealed class LineVisual : ContainerVisual<ContentVisual>
	{
		private const double DefaultAscent = 0.78d;
		
		public override VisualType VisualType
		{
			get { return VisualType.Line; }
		}

		public double Baseline
		{
			get
			{
				// The first child must be a TextVisual; any other first child makes this cast
				// throw.
				return ((TextVisual) this.Children[0]).Baseline;
			}
		}

		public double TextAscent
		{
			get 
			{
				// Non-text children count as 0, so images do not raise the ascent.
				return RalsaLin.Collections.Enumerable.Max(this.Children, content =>
					content.VisualType == VisualType.Text ? ((TextVisual)content).Ascent : 0d, 0d);
			}
		}

		public double TextDescent
		{
			get
			{
				return RalsaLin.Collections.Enumerable.Max(this.Children, content =>
					content.VisualType == VisualType.Text ? ((TextVisual)content).Descent : 0d, 0d);
			}
		}

		private void GetAscentDescent(LineSpaceType lineSpaceType, double value,
			out double ascent, out double descent)
		{
			switch (lineSpaceType)
			{
				case LineSpaceType.Exactly:
					// For example, exactly 20 gives an ascent of 15.6 and a descent of 4.4.
					ascent = value * DefaultAscent;
					descent = value * (1 - DefaultAscent);
					break;

				case LineSpaceType.AtLeast:
					ascent = this.TextAscent;
					descent = this.TextDescent;
					var sum = ascent + descent;
					// Only the ascent grows: ascent 8, descent 2 and at least 14 give an ascent of
					// 12.
					if (sum < value)
						ascent = value - descent;
					break;

				default: //Multiple
					if (double.IsNaN(value))
					{
						ascent = this.TextAscent;
						descent = this.TextDescent;
					}
					else if (value < 1)
					{
						// Fractions below one shrink both parts in proportion.
						ascent = this.TextAscent * value;
						descent = this.TextDescent * value;
					}
					else
					{
						ascent = this.TextAscent;
						// This stretches the line height by the value while keeping the ascent.
						// Ascent 8, descent 2 and multiple 1.5 give a descent of 7 and a height of
						// 15.
						descent = (ascent + this.TextDescent) * value - ascent;
					}

					break;
			}
		}

		public void UpdateVerticalBounds(LineSpaceType lineSpaceType, double value)
		{
			double ascent, descent;
			this.GetAscentDescent(lineSpaceType, value, out ascent, out descent);
			this.Bounds = new Rectangle(this.Bounds.Left, this.Baseline - ascent, this.Bounds.Right, this.Baseline + descent);
		}
	}
}
