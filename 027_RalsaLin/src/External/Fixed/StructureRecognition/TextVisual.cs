/*
 * Holds one run of text together with its bounds, baseline, font, size and color. Spacing between
 * runs is added by appending spaces to Text, sized from the font's whitespace advance width. Runs
 * compare by baseline and then by left edge, so sorting places runs that share a baseline from
 * left to right.
 */
using System;

using External.Fixed.Content;

namespace External.Fixed.StructureRecognition
{
	internal sealed class TextVisual : ContentVisual, IComparable<TextVisual>
	{
		#region Instance Methods

		#region Constructors

		public TextVisual(Rectangle bounds, double baseline, string text, Font font, double size, int color)
			: base(bounds)
		{
			Baseline = baseline;
			Text = text;
			Font = font;
			Size = size;
			Color = color;
		}

		#endregion

		#region Methods

		#region Overrides

		public override string ToText() => Text;

		#endregion

		#region Public

		public void AppendWhitespace(double availableWidth, int maxWhitespaceCount)
		{
			// The font's whitespace advance is scaled by the font size to give the width of one
			// space.
			var advanceWidth = Font.GetWhitespaceAdvanceWidth() * Size;

			// For example, an available width of 10 with a 2.5 advance gives 4 spaces, capped at
			// maxWhitespaceCount. A width of 1 truncates to 0 and is raised to 1 if the width is
			// positive.
			var count = (int)(availableWidth / advanceWidth);
			if (count == 0 && DoubleComparer.Compare(availableWidth, 0) > 0)
			{
				count = 1;
			}
			if (count > 0)
			{
				Text += new string(' ', Math.Min(count, maxWhitespaceCount));
			}
		}

		public void AppendWhitespace()
		{
			Text += ' ';
		}

		#endregion

		#region IComparable<TextVisual> Members

		public int CompareTo(TextVisual other)
		{
			var result = DoubleComparer.Compare(Baseline, other.Baseline);
			if (result == 0)
			{
				result = DoubleComparer.Compare(Bounds.Left, other.Bounds.Left);
			}

			return result;
		}

		#endregion

		#region Overrides

		/// <summary>
		/// Rounds the font size to whole units.
		/// </summary>
		public override void Normalize() => Size = Math.Round(Size);

		#endregion

		#endregion

		#endregion

		#region Instance Properties

		public double Baseline { get; private set; }

		public string Text { get; private set; }

		public double Descent => Bounds.Bottom - Baseline;

		public double Ascent => Baseline - Bounds.Top;

		public Font Font { get; private set; }

		public double Size { get; private set; }

		public int Color { get; private set; }

		public override VisualType VisualType => VisualType.Text;

		#endregion
	}
}
