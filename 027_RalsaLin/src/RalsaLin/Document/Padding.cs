/*
 * Stores the four edge lengths of a padding in points, with NaN marking an edge that was never
 * assigned. Constructors that take a LengthUnit convert to points, and the shorter forms repeat
 * values across edges. The public getters read NaN as 0, while the Has* flags tell unset edges
 * from real zeros. Equality compares the raw fields, so None (all zeros) and Empty (all NaN) are
 * different values.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document
{
    public struct Padding : IEquatable<Padding>
    {
        /// <summary>
        /// All four edges are stored as 0, so every Has* flag is true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly Padding None = default(Padding);

        /// <summary>
        /// All four edges are NaN, so every Has* flag is false and IsEmpty is true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly Padding Empty = new Padding(double.NaN, double.NaN, double.NaN, double.NaN);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double left;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double top;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double right;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double bottom;

        /// <summary>
        /// The values are stored as given, in points, with no range check.
        /// </summary>
        public Padding(double left, double top, double right, double bottom)
        {
            this.left = left;
            this.top = top;
            this.right = right;
            this.bottom = bottom;
        }

        /// <summary>
        /// For example, Padding(5, 10) gives left 5, top 10, right 5, bottom 10.
        /// </summary>
        public Padding(double leftRight, double topBottom)
            : this(leftRight, topBottom, leftRight, topBottom)
        { }

        public Padding(double leftTopRightBottom)
            : this(leftTopRightBottom, leftTopRightBottom)
        { }

        /// <summary>
        /// Each value is converted to points before it is stored, so the fields are always in
        /// points whatever unit the caller used.
        /// </summary>
        public Padding(double left, double top, double right, double bottom, LengthUnit unit)
            : this(LengthUnitConverter.Convert(left, unit, LengthUnit.Point), LengthUnitConverter.Convert(top, unit, LengthUnit.Point), LengthUnitConverter.Convert(right, unit, LengthUnit.Point), LengthUnitConverter.Convert(bottom, unit, LengthUnit.Point))
        { }

        public Padding(double leftRight, double topBottom, LengthUnit unit)
            : this(LengthUnitConverter.Convert(leftRight, unit, LengthUnit.Point), LengthUnitConverter.Convert(topBottom, unit, LengthUnit.Point))
        { }

        public Padding(double leftTopRightBottom, LengthUnit unit)
            : this(LengthUnitConverter.Convert(leftTopRightBottom, unit, LengthUnit.Point))
        { }

        /// <summary>Gets the left edge of the padding or 0 if a value hasn't been assigned.</summary>
        public double Left => GetNumberOrZero(left);

        /// <summary>Gets the top edge of the padding or 0 if a value hasn't been assigned.</summary>
        public double Top => GetNumberOrZero(top);

        /// <summary>Gets the right edge of the padding or 0 if a value hasn't been assigned.</summary>
        public double Right => GetNumberOrZero(right);

        /// <summary>Gets the bottom edge of the padding or 0 if a value hasn't been assigned.</summary>
        public double Bottom => GetNumberOrZero(bottom);

        /// <summary>
        /// These flags tell "not set" (NaN) from an explicit 0, which the public getters cannot do.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasLeft => !double.IsNaN(left);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasTop => !double.IsNaN(top);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasRight => !double.IsNaN(right);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasBottom => !double.IsNaN(bottom);

        /// <summary>
        /// This works because Equals uses double.Equals, which treats NaN as equal to NaN, unlike
        /// the == operator on doubles.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty => this == Empty;

        /// <summary>
        /// This maps an unassigned (NaN) edge to 0 for the public getters.
        /// </summary>
        private static double GetNumberOrZero(double value)
        {
            return double.IsNaN(value) ? 0 : value;
        }

        /// <summary>
        /// double.Equals treats NaN as equal to NaN, so two paddings with the same unset edges
        /// compare equal.
        /// </summary>
        public bool Equals(Padding other)
        {
            return left.Equals(other.left) && top.Equals(other.top) && right.Equals(other.right) && bottom.Equals(other.bottom);
        }

        public override bool Equals(object obj)
        {
            return obj is Padding && Equals((Padding)obj);
        }

        /// <summary>
        /// The hash XORs the four field hashes, so equal paddings, including ones with NaN edges,
        /// get equal hashes.
        /// </summary>
        public override int GetHashCode()
        {
            return left.GetHashCode() ^ top.GetHashCode() ^ right.GetHashCode() ^ bottom.GetHashCode();
        }

        public override string ToString()
        {
            // Only an all-zero padding prints "None". Otherwise the raw fields are printed, so an
            // unset edge shows as NaN.
            if (this != None)
            {
                return string.Format(CultureInfo.InvariantCulture, "Left: {0:F2} cm ({1:F2} pt), Top: {2:F2} cm ({3:F2} pt), Right: {4:F2} cm ({5:F2} pt), Bottom: {6:F2} cm ({7:F2} pt)", LengthUnitConverter.Convert(left, LengthUnit.Point, LengthUnit.Centimeter), left, LengthUnitConverter.Convert(top, LengthUnit.Point, LengthUnit.Centimeter), top, LengthUnitConverter.Convert(right, LengthUnit.Point, LengthUnit.Centimeter), right, LengthUnitConverter.Convert(bottom, LengthUnit.Point, LengthUnit.Centimeter), bottom);
            }

            return "None";
        }

        public static bool operator ==(Padding first, Padding second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(Padding first, Padding second)
        {
            return !(first == second);
        }

        /// <summary>
        /// Each edge is kept unless it reads as 0 (zero or unset), in which case the other
        /// padding's edge is used. For example, (5, 0, NaN, 2) merged with (1, 3, 4, 6) gives (5,
        /// 3, 4, 2).
        /// </summary>
        internal Padding Merge(Padding other)
        {
            // The result is built from the getters, so it never holds NaN edges.
            return new Padding(Left == 0 ? other.Left : Left, Top == 0 ? other.Top : Top, Right == 0 ? other.Right : Right, Bottom == 0 ? other.Bottom : Bottom);
        }
    }
}
