/*
 * An immutable dash pattern made of alternating dash and gap lengths plus an offset, where no
 * dashes and a zero offset mean solid. It supports value equality, scaling by pen width and
 * conversion to and from WPF dash styles. It also has a DrawingML adjustment that moves one unit
 * from each dash to the gap after it.
 */
using System;
using System.Linq;
using Math = System.Math;

namespace RalsaLin.Drawing
{
    [System.Diagnostics.DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    readonly struct DashStyle : IEquatable<DashStyle>, IFormattable
    {
        /// <summary>
        /// May be null, as in the default value; the public constructor stores the caller's array
        /// without copying it.
        /// </summary>
        readonly double[] dashes;

        public double Offset { get; }

        public DashStyle(double[] dashes, double offset)
        {
            this.dashes = dashes;
            this.Offset = offset;
        }

        /// <summary>
        /// Scales the given array in place, so the caller must pass an array it owns; operator *
        /// passes a clone.
        /// </summary>
        DashStyle(double[] dashes, double offset, double penWidth) : this(dashes, offset)
        {
            for (var i = 0; i < this.dashes.Length; ++i)
                this.dashes[i] *= penWidth;

            this.Offset *= penWidth;
        }

        public int DashesCount => (dashes == null) ? 0 : dashes.Length;
        public double DashesSum => dashes.Sum();

        /// <summary>
        /// A null and an empty dash array both count as no dashes, and a non-zero offset alone
        /// keeps the style non-solid.
        /// </summary>
        public bool IsSolid => (DashesCount == 0 && Offset == 0);

        public double this[int index] => dashes[index];

        public DashStyle SetOffset(double value) => new DashStyle(dashes, value);

        public DashStyle ToDrawingML()
        {
            if (IsSolid)
                return this;

            // Cloned so that the original array stays unchanged.
            var result = (double[])dashes.Clone();

            // Needed to ensure proper Line Cap of the dash.
            // https://msdn.microsoft.com/en-us/library/documentformat.openxml.drawing.presetdash(v=office.14).aspx
            for (var i = 0; i < result.Length; i += 2)
            {
                // Each dash shrinks by one, but not below zero, and its gap grows by one. For
                // example, {4, 3} becomes {3, 4} and {1, 3} becomes {0, 4}.
                result[i] = Math.Max(result[i] - 1, 0);
                result[i + 1] += 1;
            }

            return new DashStyle(result, Offset);
        }

        #region IEquatable

        /// <summary>
        /// XOR ignores the order of the dashes, but equal styles still hash alike, including a null
        /// array versus an empty one.
        /// </summary>
        public override int GetHashCode()
        {
            var result = Offset.GetHashCode();
            if (DashesCount > 0)
                for (var i = 0; i < dashes.Length; ++i)
                    result ^= dashes[i].GetHashCode();
            return result;
        }

        /// <summary>
        /// Count and offset are compared first, so the element loop only runs on arrays of equal
        /// length.
        /// </summary>
        public bool Equals(DashStyle other)
        {
            var dashesCount = DashesCount;
            if (dashesCount != other.DashesCount || Offset != other.Offset)
                return false;

            if (dashesCount > 0)
                for (var i = 0; i < dashes.Length; ++i)
                    if (dashes[i] != other.dashes[i])
                        return false;
            return true;
        }

        public override bool Equals(object obj) => (obj is DashStyle other) && Equals(other);

        #endregion

        #region IFormattable

        public override string ToString() => ToString(null, null);
        public string ToString(string format, IFormatProvider formatProvider)
        {
            if (IsSolid)
                return "Solid";
            else
            {
                var dashesCount = DashesCount;
                var stringBuilder = StringBuilderCache.Acquire(7 * (dashesCount + 1));
                var listSeparator = Util.GetNumericListSeparator(formatProvider);
                stringBuilder.Append('[');
                if (dashesCount > 0)
                {
                    for (var i = 0; i < dashes.Length; ++i)
                        stringBuilder.Append(dashes[i].ToString(format, formatProvider)).Append(listSeparator).Append(' ');
                    // Removes the separator and space left after the last dash. For example, {4,
                    // 3} with offset 0 and a comma separator gives "[4, 3] 0".
                    stringBuilder.Length -= 2;
                }
                stringBuilder.Append(']');
                stringBuilder.Append(' ').Append(Offset.ToString(format, formatProvider));
                return StringBuilderCache.ReleaseAndToString(stringBuilder);
            }
        }

        #endregion

        #region Operators

        public static bool operator ==(DashStyle dashStyle1, DashStyle dashStyle2) => dashStyle1.Equals(dashStyle2);
        public static bool operator !=(DashStyle dashStyle1, DashStyle dashStyle2) => !(dashStyle1 == dashStyle2);

        public static DashStyle operator *(DashStyle dashStyle, double penWidth)
        {
            // A zero pen width turns any pattern solid, and width 1 or a solid style returns the
            // input unchanged. Otherwise the dashes and offset are scaled: {4, 3} with offset 1 at
            // width 2 gives {8, 6} with offset 2.
            if (penWidth == 0)
                return DashStyles.Solid;
            else if (penWidth != 1 && !dashStyle.IsSolid)
                return new DashStyle((double[])dashStyle.dashes?.Clone() ?? Array.Empty<double>(), dashStyle.Offset, penWidth);
            else
                return dashStyle;
        }
        public static DashStyle operator *(double penWidth, DashStyle dashStyle) => dashStyle * penWidth;

        public static explicit operator System.Windows.Media.DashStyle(DashStyle value)
        {
            // Non-solid styles become frozen WPF dash styles, and solid ones map to the shared WPF
            // Solid.
            if (!value.IsSolid)
                return new System.Windows.Media.DashStyle(value.dashes, value.Offset).AsFrozen();
            else
                return System.Windows.Media.DashStyles.Solid;
        }
        public static explicit operator DashStyle(System.Windows.Media.DashStyle value)
        {
            // A null WPF style, or one with no dashes and a zero offset, becomes Solid.
            return (value != null && (value.Dashes.Count != 0 || value.Offset != 0)) ?
                new DashStyle(value.Dashes.ToArray(), value.Offset) : DashStyles.Solid;
        }

        #endregion
    }
}
