namespace RalsaLin.Office.Document
{
    using System;
    using System.Diagnostics;
    using System.Globalization;
    using System.Linq;
    using System.Text;

    using External;
    using External.Compilation;

    /// <summary>
    /// Defines paddings.
    /// </summary>
    public struct Padding : IEquatable<Padding>
    {
        #region Static Members

        /// <summary>
        /// Defines no padding.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly Padding None = default(Padding);

        /// <summary>
        /// Built through the public constructor, so each NaN side becomes 0 and this value equals
        /// None.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Padding Empty = new Padding(double.NaN, double.NaN, double.NaN, double.NaN);

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double left;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double top;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double right;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double bottom;

        /// <summary>
        /// Initializes a new instance of <see cref="Padding"/>.
        /// </summary>
        /// <param name="left">The left padding.</param>
        /// <param name="top">The top padding.</param>
        /// <param name="right">The right padding.</param>
        /// <param name="bottom">The bottom padding.</param>
        public Padding(double left, double top, double right, double bottom)
        {
            // Every side is clamped: NaN becomes 0 and negatives become 0, so stored sides are
            // never negative or NaN. For example, -5 is stored as 0.
            this.left = GetNumberOrZero(left);
            this.top = GetNumberOrZero(top);
            this.right = GetNumberOrZero(right);
            this.bottom = GetNumberOrZero(bottom);
        }

        /// <summary>
        /// Constructs the object.
        /// </summary>
        /// <param name="leftRight">The left-right padding.</param>
        /// <param name="topBottom">The top-bottom padding.</param>
        public Padding(double leftRight, double topBottom)
            : this(leftRight, topBottom, leftRight, topBottom)
        {

        }

        /// <summary>
        /// Constructs the object.
        /// </summary>
        /// <param name="leftTopRightBottom">The padding.</param>
        public Padding(double leftTopRightBottom)
            : this(leftTopRightBottom, leftTopRightBottom)
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="Padding"/>.
        /// </summary>
        /// <param name="left">The left padding.</param>
        /// <param name="top">The top padding.</param>
        /// <param name="right">The right padding.</param>
        /// <param name="bottom">The bottom padding.</param>
        /// <param name="unit">The unit of the padding.</param>
        public Padding(double left, double top, double right, double bottom, LengthUnit unit)
        {
            // Sides are converted from the given unit into points before clamping, so a negative
            // input still ends as 0 after conversion.
            double leftInDesiredUnit = LengthUnit.Point.Convert(left, unit);
            double topInDesiredUnit = LengthUnit.Point.Convert(top, unit);
            double rightInDesiredUnit = LengthUnit.Point.Convert(right, unit);
            double bottomInDesiredUnit = LengthUnit.Point.Convert(bottom, unit);

            // Clamping happens after conversion, so a NaN produced by conversion is also stored as
            // 0.
            this.left = GetNumberOrZero(leftInDesiredUnit);
            this.top = GetNumberOrZero(topInDesiredUnit);
            this.right = GetNumberOrZero(rightInDesiredUnit);
            this.bottom = GetNumberOrZero(bottomInDesiredUnit);
        }

        /// <summary>
        /// Constructs the object.
        /// </summary>
        /// <param name="leftRight">The left-right padding.</param>
        /// <param name="topBottom">The top-bottom padding.</param>
        /// <param name="unit">The unit of the padding.</param>
        public Padding(double leftRight, double topBottom, LengthUnit unit)
            : this(leftRight, topBottom, leftRight, topBottom, unit)
        {
        }

        /// <summary>
        /// Constructs the object.
        /// </summary>
        /// <param name="leftTopRightBottom">The padding.</param>
        /// <param name="unit">The unit of the padding.</param>
        public Padding(double leftTopRightBottom, LengthUnit unit)
            : this(leftTopRightBottom, leftTopRightBottom, unit)
        {

        }

        #region Properties

        /// <summary>
        /// Gets the left padding.
        /// </summary>
        public double Left
        {
            get { return this.left; }
        }

        /// <summary>
        /// Gets the top padding.
        /// </summary>
        public double Top
        {
            get { return this.top; }
        }

        /// <summary>
        /// Gets the right padding.
        /// </summary>
        public double Right
        {
            get { return this.right; }
        }

        /// <summary>
        /// Gets the bottom padding.
        /// </summary>
        public double Bottom
        {
            get { return this.bottom; }
        }

        #endregion

        #region Implementation

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasLeft
        {
            // A side counts as present only when it is nonzero; after clamping this means strictly
            // positive.
            get { return this.left != 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasTop
        {
            get { return this.top != 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasRight
        {
            get { return this.right != 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasBottom
        {
            get { return this.bottom != 0; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                // True when every side is 0, which holds for None, for the default value and for
                // paddings built only from NaN or negative numbers.
                return !this.HasLeft && !this.HasTop && !this.HasRight && !this.HasBottom;
            }
        }

        private static double GetNumberOrZero(double value)
        {
            // Math.Max would pass NaN through, so NaN is tested first and mapped to 0.
            return double.IsNaN(value) ? 0 : Math.Max(value, 0);
        }

        #endregion

        #region IEquatable<Padding> Members

        /// <summary>
        /// Indicates whether the current object is equal to another object of the same type.
        /// </summary>
        /// <param name="other">An object to compare with this object.</param>
        /// <returns>
        /// true if the current object is equal to the other parameter; otherwise, false.
        /// </returns>
        public bool Equals(Padding other)
        {
            // Exact comparison is reliable here since stored sides are never NaN, so every padding
            // equals itself.
            return this.left == other.left && this.top == other.top && this.right == other.right && this.bottom == other.bottom;
        }

        #endregion

        #region Object Overloads

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="obj">The object to compare with the current object.</param>
        /// <returns>true if the specified object is equal to the current object; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            if (ReferenceEquals(obj, null))
            {
                return false;
            }

            return obj is Padding && this.Equals((Padding)obj);
        }

        /// <summary>
        /// Returns a hash code for this instance.
        /// </summary>
        /// <returns>
        /// A hash code for this instance, suitable for use in hashing algorithms and data structures like a hash table.
        /// </returns>
        public override int GetHashCode()
        {
            // Hashes the same four fields that Equals compares, so equal paddings give equal hash
            // codes.
            int hashCode = External.HashCodes.GetHashCode(this.left, this.top, this.right, this.bottom);
            return hashCode;
        }

        /// <summary>
        /// Returns a <see cref="System.String"/> that represents this instance.
        /// </summary>
        /// <returns>A <see cref="System.String"/> that represents this instance.</returns>
        public override string ToString()
        {
            // Invariant culture keeps the decimal separator a dot regardless of the current thread
            // culture.
            return string.Format(CultureInfo.InvariantCulture, "Left: {0}, Top: {1}, Right: {2}, Bottom: {3}", this.Left, this.Top, this.Right, this.Bottom);
        }

        /// <summary>
        /// Compares two values.
        /// </summary>
        /// <param name="first">First operand.</param>
        /// <param name="second">Second operand.</param>
        /// <returns>True if equal; otherwise, false.</returns>
        public static bool operator ==(Padding first, Padding second)
        {
            return first.Equals(second);
        }

        /// <summary>
        /// Compares two values.
        /// </summary>
        /// <param name="first">First operand.</param>
        /// <param name="second">Second operand.</param>
        /// <returns>True if not equal; otherwise, false.</returns>
        public static bool operator !=(Padding first, Padding second)
        {
            return !first.Equals(second);
        }

        #endregion
    }
}
