using System;
using System.Text;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a horizontal position.
    /// </summary>
    public struct HorizontalPosition : IEquatable<HorizontalPosition>
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly HorizontalPositionAnchor relativeTo;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly HorizontalPositionType positionType;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly double value;

        /// <summary>
        /// The value is stored in points. The public absolute constructor converts first; for
        /// example, 2.54 cm becomes 72 pt.
        /// </summary>
        internal HorizontalPosition(HorizontalPositionAnchor relativeTo, double value, HorizontalPositionType positionType)
        {
            this.relativeTo = relativeTo;
            this.value = value;
            this.positionType = positionType;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HorizontalPosition"/> struct.
        /// </summary>
        /// <param name="absolutePosition">Absolute position in specified <see cref="LengthUnit"/>.</param>
        /// <param name="unit"><see cref="LengthUnit"/> of <paramref name="absolutePosition"/>.</param>
        /// <param name="rightOf">To which <see cref="HorizontalPositionAnchor"/> does the absolute position refer to.</param>
        public HorizontalPosition(double absolutePosition, LengthUnit unit, HorizontalPositionAnchor rightOf)
            : this(rightOf, LengthUnitConverter.Convert(
                absolutePosition, unit, LengthUnit.Point), HorizontalPositionType.Absolute)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HorizontalPosition"/> struct.
        /// </summary>
        /// <param name="alignment">Alignment of the <see cref="HorizontalPosition"/>.</param>
        /// <param name="relativeTo"><see cref="HorizontalPositionAnchor"/> to which <paramref name="alignment"/> refers to.</param>
        public HorizontalPosition(HorizontalPositionType alignment, HorizontalPositionAnchor relativeTo)
            : this(relativeTo, 0, alignment)
        {
        }

        /// <summary>
        /// Gets anchor to which <see cref="Value"/> refers to when <see cref="PositionType"/> is <see cref="HorizontalPositionType.Absolute"/>.
        /// </summary>
        public HorizontalPositionAnchor RelativeTo
        {
            get { return this.relativeTo; }
        }

        /// <summary>
        /// Gets type of the <see cref="HorizontalPosition"/>.
        /// </summary>
        public HorizontalPositionType PositionType
        {
            get { return this.positionType; }
        }
        
        /// <summary>
        /// Gets position in points that is defined when <see cref="PositionType"/> is <see cref="HorizontalPositionType.Absolute"/>.
        /// </summary>
        public double Value
        {
            get { return this.value; }
        }

        /// <summary>
        /// The struct is immutable, so these setters return modified copies. SetPosition keeps this
        /// anchor but takes the other position's value and type.
        /// </summary>
        internal HorizontalPosition SetRelativeTo(HorizontalPositionAnchor relativeToValue)
        {
            return new HorizontalPosition(relativeToValue, this.value, this.positionType);
        }

        internal HorizontalPosition SetPosition(HorizontalPosition position)
        {
            return new HorizontalPosition(this.relativeTo, position.value, position.positionType);
        }

        /// <summary>
        /// Returns whether this <see cref="HorizontalPosition"/> equals to the other <paramref name="other"/> <see cref="HorizontalPosition"/>.
        /// </summary>
        /// <param name="other">Other <see cref="HorizontalPosition"/>.</param>
        /// <returns>Retruns <c>true</c> when <see cref="HorizontalPosition"/> values are equal, otherwise <c>false</c>.</returns>
        public bool Equals(HorizontalPosition other)
        {
            // Doubles are compared exactly, so 72.0 and 72.0000001 are not equal.
            return this.relativeTo == other.relativeTo && this.positionType == other.positionType && this.value == other.value;
        }
        
        /// <inheritdoc/>
        public override bool Equals(object obj)
        {
            return obj is HorizontalPosition ? this.Equals((HorizontalPosition)obj) : false;
        }
        
        /// <inheritdoc/>
        public override int GetHashCode()
        {
            // The hash uses the same three fields as Equals, so equal values always hash alike.
            return this.relativeTo.GetHashCode() ^ this.positionType.GetHashCode() ^ this.value.GetHashCode();
        }

        /// <inheritdoc/>
        public override string ToString()
        {
            switch (this.PositionType)
            {
                case HorizontalPositionType.Absolute:
                    // Invariant culture with F2 gives stable text, such as "2.54 cm (72.00 pt) to
                    // the right of Margin".
                    return string.Format(
                        System.Globalization.CultureInfo.InvariantCulture,
                        "{0:F2} cm ({1:F2} pt) to the right of {2}",
                        LengthUnitConverter.Convert(this.Value, LengthUnit.Point, LengthUnit.Centimeter),
                        this.Value,
                        this.RelativeTo
                    );
                case HorizontalPositionType.Inside:
                case HorizontalPositionType.Outside:
                    return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0} of {1}", this.PositionType, this.RelativeTo);
                default:
                    return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0} relative to {1}", this.PositionType, this.RelativeTo);
            }
        }
        
        /// <summary>
        /// Returns whether <paramref name="first"/> val is equal to <paramref name="second"/> value.
        /// </summary>
        /// <param name="first">First value to compare.</param>
        /// <param name="second">Second value to compare.</param>
        /// <returns>Returns <c>true</c> if the values are equal, otherwise <c>false</c>.</returns>
        public static bool operator ==(HorizontalPosition first, HorizontalPosition second)
        {
            return first.Equals(second);
        }
        
        /// <summary>
        /// Returns whether <paramref name="first"/> val is not equal to <paramref name="second"/> value.
        /// </summary>
        /// <param name="first">First value to compare.</param>
        /// <param name="second">Second value to compare.</param>
        /// <returns>Returns <c>false</c> if the values are equal, otherwise <c>true</c>.</returns>
        public static bool operator !=(HorizontalPosition first, HorizontalPosition second)
        {
            return !(first == second);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HorizontalPosition"/> struct.
        /// </summary>
        /// <param name="value">The value of <see cref="HorizontalPosition"/>.</param>
        /// <param name="positionType">The type of <see cref="HorizontalPosition"/>.</param>
        [Obsolete("Use any other constructor which accepts 'GemBox.Document.HorizontalPositionAnchor' as parameter instead.")]
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public HorizontalPosition(double value, HorizontalPositionType positionType)
        {
            // The anchor defaults to Margin. The value is stored as given, without unit
            // conversion.
            this.relativeTo = HorizontalPositionAnchor.Margin;
            this.value = value;
            this.positionType = positionType;
        }
    }
}
