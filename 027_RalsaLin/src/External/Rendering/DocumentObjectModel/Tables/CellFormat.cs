/*
 * Holds a cell's formatting as a value that is not changed in place: borders on six sides,
 * optional padding, width, alignment, text direction, background and three text flags. SetBorders,
 * SetVerticalAlignment and SetBackground return this same instance when the new value matches.
 * Otherwise they return a copy from the private copy constructor with those fields replaced.
 * Equals and GetHashCode cover every field, so separately built formats with the same settings
 * compare equal, while Cell.Format uses reference identity to skip re-caching. IsCached is raised
 * only through SetCached.
 */
using System;
using System.Diagnostics;
using External.Rendering.DocumentObjectModel.Internal;
using RalsaLin.Drawing;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("IsCached = {IsCached}, HashCode = {GetHashCode()}")]
    internal sealed class CellFormat : IEquatable<CellFormat>
    {
        /// <summary>
        /// Only SetCached sets it, nothing here clears it, and copies made by the Set methods start
        /// with it false because the copy constructor does not carry it over.
        /// </summary>
        public bool IsCached { get; private set; }

        public static void SetCached(CellFormat cellFormat)
        {
            cellFormat.IsCached = true;
        }

        #region Format Properties

        /// <summary>
        /// Made by the parameterless constructor, so it holds the field initializers: empty
        /// borders, null padding and Auto width. It also takes default alignment and direction,
        /// Color.Empty, wrapping on, and fit and hide-mark off.
        /// </summary>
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
        /// Null means the cell sets no padding of its own; Cell.GetPadding then uses the table's
        /// CellPadding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Padding? padding = null;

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
        private bool fitText = false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool hideMark = false;

        #endregion

        #region Constructors

        private CellFormat()
        {
        }

        /// <summary>
        /// Every field is taken as given with no defaults applied, so wrapText must be passed true
        /// to match Empty.
        /// </summary>
        public CellFormat(Border left, Border right, Border top, Border bottom, Border diagonalDown, Border diagonalUp, Padding? padding, Width width, VerticalAlignment verticalAlignment, TextDirection textDirection, Color background, bool wrapText, bool fitText, bool hideMark)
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
        /// Copies every format field but not IsCached, giving the Set methods an uncached starting
        /// point to modify.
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

        #endregion

        #region Properties

        /// <summary>
        /// Gets the padding of this cell.
        /// </summary>
        public Padding? Padding { get { return padding; } }

        /// <summary>
        /// Gets the width of this cell.
        /// </summary>
        public Width Width { get { return width; } }

        /// <summary>
        /// Gets the vertical align of this cell.
        /// </summary>
        public VerticalAlignment VerticalAlignment { get { return verticalAlignment; } }

        /// <summary>
        /// Gets the directionality of the text in this cell.
        /// </summary>
        public TextDirection TextDirection { get { return textDirection; } }

        /// <summary>
        /// Gets the background of this table.
        /// </summary>
        public Color Background { get { return background; } }

        /// <summary>
        /// Gets whether the text in this cell is wrapped.
        /// </summary>
        public bool WrapText { get { return wrapText; } }

        /// <summary>
        /// Gets whether the text in this cell is fit.
        /// </summary>
        public bool FitText { get { return fitText; } }

        /// <summary>
        /// Gets whether the paragraph mark is hidden.
        /// </summary>
        public bool HideMark { get { return hideMark; } }

        #endregion

        /// <summary>
        /// Gets the border for a border type.
        /// </summary>
        public Border GetBorder(BorderType type)
        {
            // Maps each of the six border types to its field; any other value throws
            // NotSupportedException.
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

        /// <summary>
        /// Gets the border for a side.
        /// </summary>
        public Border GetBorder(Side side)
        {
            return GetBorder(Borders.FromSide(side));
        }

        /// <summary>
        /// Assigns borders to this format.
        /// </summary>
        public CellFormat SetBorders(Border leftValue, Border rightValue, Border topValue, Border bottomValue)
        {
            // Only the four straight sides change, and the diagonals and other settings carry
            // over. If all four equal the current borders, this instance is returned and callers
            // comparing by reference see no change.
            if (left.Equals(leftValue) && right.Equals(rightValue) && top.Equals(topValue) && bottom.Equals(bottomValue)) return this;
            return new CellFormat(this) { left = leftValue, right = rightValue, top = topValue, bottom = bottomValue };
        }

        /// <summary>
        /// Assigns vertical alignment to this format.
        /// </summary>
        public CellFormat SetVerticalAlignment(VerticalAlignment verticalAlignmentValue)
        {
            // Returns a modified copy only when the alignment differs; otherwise the same
            // instance.
            return verticalAlignment != verticalAlignmentValue ? new CellFormat(this) { verticalAlignment = verticalAlignmentValue } : this;
        }

        /// <summary>
        /// Assigns the background to this format.
        /// </summary>
        public CellFormat SetBackground(Color backgroundValue)
        {
            // Returns a modified copy only when the background differs by Equals; otherwise the
            // same instance.
            return !background.Equals(backgroundValue) ? new CellFormat(this) { background = backgroundValue } : this;
        }

        public bool Equals(CellFormat other)
        {
            // Padding is compared through Nullable equality, so two null paddings are equal and
            // null differs from any set padding.
            if (ReferenceEquals(null, other)) return false;

            return this.left.Equals(other.left)
                   && this.right.Equals(other.right)
                   && this.top.Equals(other.top)
                   && this.bottom.Equals(other.bottom)
                   && this.diagonalDown.Equals(other.diagonalDown)
                   && this.diagonalUp.Equals(other.diagonalUp)
                   && this.padding.Equals(other.padding)
                   && this.width.Equals(other.width)
                   && this.verticalAlignment == other.verticalAlignment
                   && this.textDirection == other.textDirection
                   && this.background.Equals(other.background)
                   && this.wrapText == other.wrapText
                   && this.fitText == other.fitText
                   && this.hideMark == other.hideMark;
        }

        /// <summary>
        /// A non-CellFormat argument, including null, becomes null through the as cast and yields
        /// false.
        /// </summary>
        public override bool Equals(object obj)
        {
            return Equals(obj as CellFormat);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // Multiplies 17 by one factor of 31 plus each field's hash, over the same fields
                // Equals compares, so equal formats always hash alike. A null padding contributes
                // 31 because a null Nullable hashes to 0. unchecked keeps the product wrapping on
                // overflow even under checked compilation.
                return 17
                       * (31 + left.GetHashCode())
                       * (31 + right.GetHashCode())
                       * (31 + top.GetHashCode())
                       * (31 + bottom.GetHashCode())
                       * (31 + diagonalDown.GetHashCode())
                       * (31 + diagonalUp.GetHashCode())
                       * (31 + padding.GetHashCode())
                       * (31 + width.GetHashCode())
                       * (31 + (int)verticalAlignment)
                       * (31 + (int)textDirection)
                       * (31 + background.GetHashCode())
                       * (31 + wrapText.GetHashCode())
                       * (31 + fitText.GetHashCode())
                       * (31 + hideMark.GetHashCode());
            }
        }
    }
}
