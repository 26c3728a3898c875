/*
 * Holds the position, size, anchoring, spacing, drop cap and wrap settings of a text frame. Width
 * and height are forced to non-negative values when set. Clone copies every setting into a new
 * instance. Equals compares all settings, so two separately built instances with the same values
 * count as equal.
 */
namespace RalsaLin.Document.StyleImplementation
{
    using System;
    using RalsaLin.Document;
    using RalsaLin.Document.Tables;

    internal sealed class TextFrameFormatData
    {
        private int height;
        private int width;

        public int X { get; set; }
        public int Y { get; set; }

        /// <summary>
        /// The setter passes the value through CoerceWidthHeight, so a negative input is never
        /// stored.
        /// </summary>
        public int Height
        {
            get { return this.height; }
            set { this.height = CoerceWidthHeight(value); }
        }

        public int Width
        {
            get { return this.width; }
            set { this.width = CoerceWidthHeight(value); }
        }

        public HorizontalPositionAnchor HorizontalAnchor { get; set; }
        public HorizontalPositionType? HorizontalAlignment { get; set; }
        public int HorizontalPaddingSpace { get; set; }
        public TableRowHeightRule HorizontalSpacingRule { get; set; }

        public VerticalPositionAnchor VerticalAnchor { get; set; }
        public VerticalPositionType? VerticalAlignment { get; set; }
        public int VerticalPaddingSpace { get; set; }

        public int DropCapLines { get; set; }

        public string DropCap { get; set; }
        public string TextWrap { get; set; }
        public bool? AnchorLock { get; set; }

        public Color? BackgroundColor { get; set; }
        public SingleBorder? Border { get; set; }

        public TextFrameFormatData Clone()
        {
            // Copying goes through the Width and Height setters. The values are already
            // non-negative, so coercion leaves them unchanged. The two nullable structs are copied
            // by value.
            return new TextFrameFormatData
            {
                X = X,
                Y = Y,
                Height = Height,
                Width = Width,
                HorizontalAnchor = HorizontalAnchor,
                HorizontalAlignment = HorizontalAlignment,
                HorizontalPaddingSpace = HorizontalPaddingSpace,
                HorizontalSpacingRule = HorizontalSpacingRule,
                VerticalAnchor = VerticalAnchor,
                VerticalAlignment = VerticalAlignment,
                VerticalPaddingSpace = VerticalPaddingSpace,
                DropCapLines = DropCapLines,
                DropCap = DropCap,
                TextWrap = TextWrap,
                AnchorLock = AnchorLock,
                BackgroundColor = BackgroundColor,
                Border = Border
            };
        }

        /// <summary>
        /// The defaults are one drop-cap line, a page horizontal anchor, an Auto spacing rule, a
        /// margin vertical anchor and wrap text "around"; X, Y, width and height start at zero.
        /// </summary>
        public TextFrameFormatData()
        {
            DropCapLines = 1;
            HorizontalAnchor = HorizontalPositionAnchor.Page;
            HorizontalSpacingRule = TableRowHeightRule.Auto;

            VerticalAnchor = VerticalPositionAnchor.Margin;

            TextWrap = "around";
        }

        /// <summary>
        /// A negative value is folded into 32768 plus its remainder. For example, -1 gives 32768 +
        /// (-1) = 32767, -32768 gives 32768 + 0 = 32768, and -40000 gives 32768 + (-7232) = 25536.
        /// Values of zero or more pass through.
        /// </summary>
        private static int CoerceWidthHeight(int value)
        {
            if (value < 0)
            {
                return 32768 + (value % 32768);
            }

            return value;
        }

        public override int GetHashCode()
        {
            // BackgroundColor and Border are left out of the hash. Instances that differ only in
            // those share a hash code, and Equals still tells them apart.
            return
                X.GetHashCode() ^
                Y.GetHashCode() ^
                Height.GetHashCode() ^
                Width.GetHashCode() ^
                HorizontalAnchor.GetHashCode() ^
                HorizontalAlignment?.GetHashCode() ?? 0 ^
                HorizontalPaddingSpace.GetHashCode() ^
                HorizontalSpacingRule.GetHashCode() ^
                VerticalAnchor.GetHashCode() ^
                VerticalAlignment?.GetHashCode() ?? 0 ^
                VerticalPaddingSpace.GetHashCode() ^
                DropCapLines.GetHashCode() ^
                DropCap?.GetHashCode() ?? 0 ^
                TextWrap?.GetHashCode() ?? 0 ^
                AnchorLock?.GetHashCode() ?? 0;
        }

        /// <summary>
        /// DropCap and TextWrap match case-sensitively, as their hash codes do.
        /// </summary>
        public override bool Equals(object obj)
        {
            var other = obj as TextFrameFormatData;
            // Nullable enum and bool settings are equal when both are null or both hold the same
            // value. Nullable.Equals applies the same rule to the colour and the border.
            return
                other != null &&
                X == other.X &&
                Y == other.Y &&
                Height == other.Height &&
                Width == other.Width &&
                HorizontalAnchor == other.HorizontalAnchor &&
                HorizontalAlignment == other.HorizontalAlignment &&
                HorizontalPaddingSpace == other.HorizontalPaddingSpace &&
                HorizontalSpacingRule == other.HorizontalSpacingRule &&
                VerticalAnchor == other.VerticalAnchor &&
                VerticalAlignment == other.VerticalAlignment &&
                VerticalPaddingSpace == other.VerticalPaddingSpace &&
                DropCapLines == other.DropCapLines &&
                string.Equals(DropCap, other.DropCap, StringComparison.Ordinal) &&
                string.Equals(TextWrap, other.TextWrap, StringComparison.Ordinal) &&
                AnchorLock == other.AnchorLock &&
                Nullable.Equals(BackgroundColor, other.BackgroundColor) &&
                Nullable.Equals(Border, other.Border);
        }
    }
}
