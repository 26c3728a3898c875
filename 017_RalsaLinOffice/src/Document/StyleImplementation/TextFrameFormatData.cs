/*
 * Holds the position, size, anchoring, spacing, drop-cap, wrapping, lock, background and border
 * settings of a text frame as one value object. Instances start from fixed defaults, and Clone
 * copies every property into a new instance, so the copy can change without touching the source.
 * Height and Width pass through a coercion that turns negative input into a positive number, while
 * all other properties keep what they are given. Equals compares every property, and GetHashCode
 * combines all of them except the background and the border.
 */
namespace RalsaLin.Office.Document.StyleImplementation
{
	using System;
	using RalsaLin.Office.Document.Tables;

	/// <summary>
	/// Represents text frame data.
	/// </summary>
	/// <remarks>
	/// It is thread safe as long as it is treated as read only.
	/// </remarks>
	internal sealed class TextFrameFormatData
	{
		/// <summary>
		/// Backing fields for Height and Width; they only ever receive coerced values, so they are
		/// never negative.
		/// </summary>
		private int height;

		private int width;

		public TextFrameFormatData()
		{
			// Set them to default values.
			this.DropCapLines = 1;
			this.HorizontalAnchor = HorizontalPositionAnchor.Page;
			this.HorizontalSpacingRule = TableRowHeightRule.Auto;
			this.VerticalAnchor = VerticalPositionAnchor.Margin;
			this.TextWrap = "around";
		}

		/// <summary>
		/// X and Y are stored as given, with no coercion, so negative offsets are kept.
		/// </summary>
		public int X { get; set; }

		public int Y { get; set; }

		public int Height
		{
			get
			{
				return this.height;
			}
			set
			{
				// Setting -1 stores 32767, so the getter can return a different number than was
				// set; positive values, even those above 32767, are stored unchanged.
				this.height = CoerceWidthHeight(value);
			}
		}

		public int Width
		{
			get
			{
				return this.width;
			}
			set
			{
				this.width = CoerceWidthHeight(value);
			}
		}

		public HorizontalPositionAnchor HorizontalAnchor { get; set; }

		public HorizontalPositionType? HorizontalAlignment { get; set; }

		public int HorizontalPaddingSpace { get; set; }

		public TableRowHeightRule HorizontalSpacingRule { get; set; }

		public VerticalPositionAnchor VerticalAnchor { get; set; }

		public VerticalPositionType? VerticalAlignment { get; set; }

		public int VerticalPaddingSpace { get; set; }

		public int DropCapLines  { get; set; }

		public string DropCap  { get; set; }

		public string TextWrap { get; set; }

		public bool? AnchorLock { get; set; }

		public Color? BackgroundColor { get; set; }

		public SingleBorder? Border { get; set; }

		public TextFrameFormatData Clone()
		{
			// The new instance starts with the constructor defaults, and every one of them is
			// overwritten below, so no default ends up in the copy.
			var clone = new TextFrameFormatData();
			clone.X = this.X;
			clone.Y = this.Y;
			// Going through the setters runs the coercion again, which leaves these values
			// unchanged because stored values are already non-negative.
			clone.Height = this.Height;
			clone.Width = this.Width;
			clone.HorizontalAnchor = this.HorizontalAnchor;
			clone.HorizontalAlignment = this.HorizontalAlignment;
			clone.HorizontalPaddingSpace = this.HorizontalPaddingSpace;
			clone.HorizontalSpacingRule = this.HorizontalSpacingRule;
			clone.VerticalAnchor = this.VerticalAnchor;
			clone.VerticalAlignment = this.VerticalAlignment;
			clone.VerticalPaddingSpace = this.VerticalPaddingSpace;
			clone.DropCapLines = this.DropCapLines;
			clone.DropCap = this.DropCap;
			clone.TextWrap = this.TextWrap;
			clone.AnchorLock = this.AnchorLock;
			clone.BackgroundColor = this.BackgroundColor;
			clone.Border = this.Border;

			return clone;
		}

		private static int CoerceWidthHeight(int value)
		{
			int newValue = value;

			// Negative values are wrapped around into the positive range.
			if (value < 0)
			{
				// In C# the remainder keeps the sign of the dividend, so value % 32768 lies
				// between -32767 and 0. For -1 the result is 32768 - 1 = 32767, and for -32768 it
				// is 32768 + 0 = 32768.
				newValue = 32768 + (value % 32768);
			}

			return newValue;
		}

		public override int GetHashCode()
		{
			// BackgroundColor and Border are left out of the hash; equal objects still hash alike.
			return this.X.GetHashCode()
				^ this.Y.GetHashCode()
				^ this.Height.GetHashCode()
				^ this.Width.GetHashCode()
				^ this.HorizontalAnchor.GetHashCode()
				^ this.HorizontalAlignment?.GetHashCode() ?? 0
				^ this.HorizontalPaddingSpace.GetHashCode()
				^ this.HorizontalSpacingRule.GetHashCode()
				^ this.VerticalAnchor.GetHashCode()
				^ this.VerticalAlignment?.GetHashCode() ?? 0
				^ this.VerticalPaddingSpace.GetHashCode()
				^ this.DropCapLines.GetHashCode()
				^ this.DropCap?.GetHashCode() ?? 0
				^ this.TextWrap?.GetHashCode() ?? 0
				^ this.AnchorLock?.GetHashCode() ?? 0;
		}

		/// <summary>
		/// Only another TextFrameFormatData can be equal. The nullable background and border count
		/// as equal when both are null and as unequal when only one is.
		/// </summary>
		public override bool Equals(object obj)
		{
			TextFrameFormatData ftfmt = obj as TextFrameFormatData;

			if (ftfmt == null)
			{
				return false;
			}

			// DropCap and TextWrap compare case-sensitively, matching their hash codes.
			return this.X == ftfmt.X
				&& this.Y == ftfmt.Y
				&& this.Height == ftfmt.Height
				&& this.Width == ftfmt.Width
				&& this.HorizontalAnchor == ftfmt.HorizontalAnchor
				&& this.HorizontalAlignment == ftfmt.HorizontalAlignment
				&& this.HorizontalPaddingSpace == ftfmt.HorizontalPaddingSpace
				&& this.HorizontalSpacingRule == ftfmt.HorizontalSpacingRule
				&& this.VerticalAnchor == ftfmt.VerticalAnchor
				&& this.VerticalAlignment == ftfmt.VerticalAlignment
				&& this.VerticalPaddingSpace == ftfmt.VerticalPaddingSpace
				&& this.DropCapLines == ftfmt.DropCapLines
				&& string.Equals(this.DropCap, ftfmt.DropCap, StringComparison.Ordinal)
				&& string.Equals(this.TextWrap, ftfmt.TextWrap, StringComparison.Ordinal)
				&& this.AnchorLock == ftfmt.AnchorLock
				&& Nullable.Equals(this.BackgroundColor, ftfmt.BackgroundColor)
				&& Nullable.Equals(this.Border, ftfmt.Border);
		}
	}
}
