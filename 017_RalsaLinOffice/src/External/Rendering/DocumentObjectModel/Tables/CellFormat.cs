/*
 * Describes how a cell looks as an immutable value: six borders, optional padding, width,
 * alignment, text direction, background and three text flags. The Set methods return the same
 * instance when nothing changes, and otherwise a copy holding the new values, so one format can be
 * shared by many cells. Equality and hashing cover every field. IsCached is the one mutable flag,
 * and it is set from outside through SetCached.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Drawing;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("IsCached = {IsCached}, HashCode = {GetHashCode()}")]
    internal sealed class CellFormat : IEquatable<CellFormat>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly CellFormat Empty = new CellFormat();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Border left = Border.Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Border right = Border.Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Border top = Border.Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Border bottom = Border.Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Border diagonalDown = Border.Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Border diagonalUp = Border.Empty;

        /// <summary>
        /// Null means the cell has no padding of its own, and Cell.GetPadding falls back to the
        /// table's.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Padding? padding;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Width width = Width.Auto;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private VerticalAlignment verticalAlignment;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TextDirection textDirection;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Color background = Color.Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool wrapText = true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool fitText;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool hideMark;

        private CellFormat()
        {
        }

        public CellFormat(
            Border left, Border right, Border top, Border bottom,
            Border diagonalDown, Border diagonalUp, Padding? padding, Width width,
            VerticalAlignment verticalAlignment, TextDirection textDirection, Color background,
            bool wrapText, bool fitText, bool hideMark)
        {
            this.left = left;
            this.right = right;
            this.top = top;
            this.bottom = bottom;
            this.diagonalDown = diagonalDown;
            this.diagonalUp = diagonalUp;
            this.padding = padding;
            this.width = width;
            this.verticalAlignment = verticalAlignment;
            this.textDirection = textDirection;
            this.background = background;
            this.wrapText = wrapText;
            this.fitText = fitText;
            this.hideMark = hideMark;
        }

        /// <summary>
        /// Copies every field except IsCached, so the copies made by the Set methods start out
        /// uncached.
        /// </summary>
        private CellFormat(CellFormat source)
        {
            this.left = source.left;
            this.right = source.right;
            this.top = source.top;
            this.bottom = source.bottom;
            this.diagonalDown = source.diagonalDown;
            this.diagonalUp = source.diagonalUp;
            this.padding = source.padding;
            this.width = source.width;
            this.verticalAlignment = source.verticalAlignment;
            this.textDirection = source.textDirection;
            this.background = source.background;
            this.wrapText = source.wrapText;
            this.fitText = source.fitText;
            this.hideMark = source.hideMark;
        }

        /// <summary>
        /// The only state that changes after construction; it is not part of Equals or GetHashCode.
        /// </summary>
        public bool IsCached { get; private set; }

        /// <summary>
        /// Sets the flag to true; nothing here sets it back to false.
        /// </summary>
        public static void SetCached(CellFormat cellFormat)
        {
            cellFormat.IsCached = true;
        }

        public Padding? Padding
        {
            get { return padding; }
        }

        public Width Width
        {
            get { return width; }
        }

        public VerticalAlignment VerticalAlignment
        {
            get { return verticalAlignment; }
        }

        public TextDirection TextDirection
        {
            get { return textDirection; }
        }

        public Color Background
        {
            get { return background; }
        }

        public bool WrapText
        {
            get { return wrapText; }
        }

        public bool FitText
        {
            get { return fitText; }
        }

        public bool HideMark
        {
            get { return hideMark; }
        }

        /// <summary>
        /// Throws NotSupportedException for any type outside the six stored ones.
        /// </summary>
        public Border GetBorder(BorderType type)
        {
            switch (type)
            {
                case BorderType.Left:
                    return left;
                case BorderType.Right:
                    return right;
                case BorderType.Top:
                    return top;
                case BorderType.Bottom:
                    return bottom;
                case BorderType.DiagonalDown:
                    return diagonalDown;
                case BorderType.DiagonalUp:
                    return diagonalUp;
                default:
                    throw new NotSupportedException();
            }
        }

        public Border GetBorder(Side side)
        {
            return GetBorder(Borders.FromSide(side));
        }

        public CellFormat SetBorders(Border leftValue, Border rightValue, Border topValue, Border bottomValue)
        {
            // An equal set of four borders returns this instance and makes no copy.
            if (left.Equals(leftValue) && right.Equals(rightValue) && top.Equals(topValue) && bottom.Equals(bottomValue))
                return this;
            return new CellFormat(this) { left = leftValue, right = rightValue, top = topValue, bottom = bottomValue };
        }

        public CellFormat SetVerticalAlignment(VerticalAlignment verticalAlignmentValue)
        {
            if (verticalAlignment == verticalAlignmentValue)
                return this;
            return new CellFormat(this) { verticalAlignment = verticalAlignmentValue };
        }

        public CellFormat SetBackground(Color backgroundValue)
        {
            if (background.Equals(backgroundValue))
                return this;
            return new CellFormat(this) { background = backgroundValue };
        }

        /// <summary>
        /// Compares all fourteen fields; padding uses Nullable.Equals, so two absent paddings
        /// match, and null never equals a format.
        /// </summary>
        public bool Equals(CellFormat other)
        {
            return other != null &&
                   left.Equals(other.left) &&
                   right.Equals(other.right) &&
                   top.Equals(other.top) &&
                   bottom.Equals(other.bottom) &&
                   diagonalDown.Equals(other.diagonalDown) &&
                   diagonalUp.Equals(other.diagonalUp) &&
                   Nullable.Equals(padding, other.padding) &&
                   width.Equals(other.width) &&
                   verticalAlignment == other.verticalAlignment &&
                   textDirection == other.textDirection &&
                   background.Equals(other.background) &&
                   wrapText == other.wrapText &&
                   fitText == other.fitText &&
                   hideMark == other.hideMark;
        }

        public override bool Equals(object obj)
        {
            return Equals(obj as CellFormat);
        }

        public override int GetHashCode()
        {
            // Multiplies 17 by one (31 + hash) factor per field. Since multiplication ignores
            // order, formats that differ only by swapping equal-typed values between two fields,
            // such as the left and right borders, hash alike.
            return 17 * (31 + left.GetHashCode()) * (31 + right.GetHashCode()) * (31 + top.GetHashCode()) * (31 + bottom.GetHashCode()) * (31 + diagonalDown.GetHashCode()) * (31 + diagonalUp.GetHashCode()) * (31 + padding.GetHashCode()) * (31 + width.GetHashCode()) * (31 + (int)verticalAlignment) * (31 + (int)textDirection) * (31 + background.GetHashCode()) * (31 + wrapText.GetHashCode()) * (31 + fitText.GetHashCode()) * (31 + hideMark.GetHashCode());
        }
    }
}
