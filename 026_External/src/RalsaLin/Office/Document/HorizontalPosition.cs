namespace RalsaLin.Office.Document
{
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Globalization;
    using External.Compilation;
    using RalsaLin.Office.Document.StyleImplementation;

    /// <summary>
    /// Specifies a horizontal position relateive to certain position.
    /// </summary>
    public struct HorizontalPosition : IEquatable<HorizontalPosition>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HorizontalPositionAnchor relativeTo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HorizontalPositionType positionType;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double value;

        /// <summary>
        /// Stores the values as given, without unit conversion or validation; the public
        /// constructors perform those steps before delegating here.
        /// </summary>
        internal HorizontalPosition(HorizontalPositionAnchor relativeTo, double value, HorizontalPositionType positionType)
        {
            this.relativeTo = relativeTo;
            this.value = value;
            this.positionType = positionType;
        }

        /// <summary>
        /// Initializes a new instance of <see cref="HorizontalPosition"/>.
        /// </summary>
        /// <param name="absolutePosition">Absolute position value.</param>
        /// <param name="unit">The unit of measurement.</param>
        /// <param name="rightOf">Relative aligned position.</param>
        public HorizontalPosition(double absolutePosition, LengthUnit unit, HorizontalPositionAnchor rightOf)
            : this(rightOf, unit.BestFit(absolutePosition), HorizontalPositionType.RelativeAbsolute)
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="HorizontalPosition"/>.
        /// </summary>
        /// <param name="alignment">Relative alignment.</param>
        /// <param name="relativeTo">Relative position of the alignment.</param>
        public HorizontalPosition(HorizontalPositionType alignment, HorizontalPositionAnchor relativeTo)
            : this(HorizontalPositionAnchor.Column.CheckOut(ref relativeTo), 0, alignment)
        {
            // Only the three alignment kinds are valid here, because this constructor fixes the
            // value at 0 and a relative-absolute type would then mean an offset of nothing.
            External.Debug.Assert(
                alignment == HorizontalPositionType.LeftAligned || alignment == HorizontalPositionType.Centered || alignment == HorizontalPositionType.RightAligned);
        }

        /// <summary>
        /// Initializes a new instance of <see cref="HorizontalPosition"/>.
        /// </summary>
        /// <param name="value">Absolute or relative position.</param>
        /// <param name="positionType">Indicates whether <see cref="value"/> is absolute or relative position.</param>
        [Obsolete("Use any other constructor which accepts 'RalsaLin.Office.Document.HorizontalPositionAnchor' as parameter instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HorizontalPosition(double value, HorizontalPositionType positionType)
        {
            // Always throws, so this constructor can never produce an instance; callers must
            // choose an overload that names an anchor.
            throw new NotSupportedException();
        }

        /// <summary>
        /// Gets the relative position.
        /// </summary>
        public HorizontalPositionAnchor RelativeTo
        {
            get { return this.relativeTo; }
        }

        /// <summary>
        /// Gets the type of position.
        /// </summary>
        public HorizontalPositionType PositionType
        {
            get { return this.positionType; }
        }

        /// <summary>
        /// Gets the position value.
        /// </summary>
        public double Value
        {
            get { return this.value; }
        }

        #region Implementation

        /// <summary>
        /// Returns a new instance because the struct is immutable; the original stays unchanged.
        /// </summary>
        internal HorizontalPosition SetRelativeTo(HorizontalPositionAnchor relativeToValue)
        {
            return new HorizontalPosition(relativeToValue, this.Value, this.PositionType);
        }

        /// <summary>
        /// Keeps this anchor and takes only the value and position type from the argument, so the
        /// anchor of the argument is ignored.
        /// </summary>
        internal HorizontalPosition SetPosition(HorizontalPosition position)
        {
            return new HorizontalPosition(this.relativeTo, position.Value, position.PositionType);
        }

        #endregion

        #region IEquatable<HorizontalPosition> Members

        /// <summary>
        /// Indicates whether the current object is equal to another object of the same type.
        /// </summary>
        /// <param name="other">An object to compare with this object.</param>
        /// <returns>
        /// true if the current object is equal to the other parameter; otherwise, false.
        /// </returns>
        public bool Equals(HorizontalPosition other)
        {
            // Compares the double exactly, so positions that differ only by rounding are unequal,
            // and a NaN value is never equal to itself.
            return this.value == other.value && this.relativeTo == other.relativeTo && this.positionType == other.positionType;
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

            // A boxed value of another type, or null, is never equal.
            return obj is HorizontalPosition && this.Equals((HorizontalPosition)obj);
        }

        /// <summary>
        /// Returns a hash code for this instance.
        /// </summary>
        /// <returns>
        /// A hash code for this instance, suitable for use in hashing algorithms and data structures like a hash table.
        /// </returns>
        public override int GetHashCode()
        {
            int hashCode = External.HashCodes.GetHashCode(this.value, this.relativeTo, this.positionType);
            return hashCode;
        }

        /// <summary>
        /// Returns a <see cref="System.String"/> that represents this instance.
        /// </summary>
        /// <returns>A <see cref="System.String"/> that represents this instance.</returns>
        public override string ToString()
        {
            string valueString, relativeToString;
            valueString = this.Value.ToString(CultureInfo.InvariantCulture);
            relativeToString = this.RelativeTo.ToString();

            // Placeholders are reversed against the argument order so the anchor prints first; the
            // position type is not included in the text.
            return string.Format(CultureInfo.InvariantCulture, "RelativeTo: {1}, Value: {0}", valueString, relativeToString);
        }

        /// <summary>
        /// Compares two values.
        /// </summary>
        /// <param name="first">First operand.</param>
        /// <param name="second">Second operand.</param>
        /// <returns>True if equal; otherwise, false.</returns>
        public static bool operator ==(HorizontalPosition first, HorizontalPosition second)
        {
            return first.Equals(second);
        }

        /// <summary>
        /// Compares two values.
        /// </summary>
        /// <param name="first">First operand.</param>
        /// <param name="second">Second operand.</param>
        /// <returns>True if not equal; otherwise, false.</returns>
        public static bool operator !=(HorizontalPosition first, HorizontalPosition second)
        {
            return !first.Equals(second);
        }

        #endregion
    }
}
