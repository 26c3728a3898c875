using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document
{
    /// <summary>
    /// Specifies the horizontal positioning of an object relative to another object, e.g. a text box or an image.
    /// </summary>
    public struct HorizontalPosition : IEquatable<HorizontalPosition>
    {
        /// <summary>
        /// Immutable value type. The mutator-style methods below return new instances, so callers
        /// must use their return value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HorizontalPositionAnchor relativeTo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HorizontalPositionType positionType;
        /// <summary>
        /// Always stored in points. For example, 1 inch passed to the public absolute constructor
        /// is stored as 72.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double value;

        internal HorizontalPosition(HorizontalPositionAnchor relativeTo, double value, HorizontalPositionType positionType)
        {
            this.relativeTo = relativeTo;
            this.value = value;
            this.positionType = positionType;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HorizontalPosition"/> structure
        /// using the absolute horizontal position offset from another object,
        /// such as the left edge of the page, or a paragraph margin.
        /// </summary>
        /// <param name="absolutePosition">Absolute horizontal position value of an object.</param>
        /// <param name="unit">Full length units are specified, e.g. Inches or Centimeters</param>
        /// <param name="rightOf">Object to which relates</param>
        public HorizontalPosition(double absolutePosition, LengthUnit unit, HorizontalPositionAnchor rightOf)
            : this(rightOf, LengthUnitConverter.Convert(absolutePosition, unit, LengthUnit.Point), HorizontalPositionType.Absolute)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HorizontalPosition"/> structure
        /// using an alignment relative to another object.
        /// </summary>
        /// <param name="alignment">Alignment being applied to an object.</param>
        /// <param name="relativeTo">Object to which relates</param>
        public HorizontalPosition(HorizontalPositionType alignment, HorizontalPositionAnchor relativeTo)
            : this(relativeTo, 0, alignment)
        {
        }

        /// <summary>
        /// Gets the object to which the object positioned horizontally relates.
        /// </summary>
        public HorizontalPositionAnchor RelativeTo
        {
            get { return this.relativeTo; }
        }

        /// <summary>
        /// Gets a value indicating if the object is positioned horizontally using
        /// a specific alignment or absolute offset value.
        /// </summary>
        public HorizontalPositionType PositionType
        {
            get { return this.positionType; }
        }

        /// <summary>
        /// Gets the object absolute horizontal positioning offset, if not using a position type.
        /// </summary>
        public double Value
        {
            get { return this.value; }
        }

        /// <summary>
        /// Keeps the offset and position type and replaces only the anchor.
        /// </summary>
        internal HorizontalPosition SetRelativeTo(HorizontalPositionAnchor relativeToValue)
        {
            return new HorizontalPosition(relativeToValue, this.value, this.positionType);
        }

        /// <summary>
        /// Takes the offset and position type from the argument but keeps this instance's anchor.
        /// </summary>
        internal HorizontalPosition SetPosition(HorizontalPosition position)
        {
            return new HorizontalPosition(this.relativeTo, position.value, position.positionType);
        }

        /// <include file='Comments.xml' path='Comments/Method[@name="ValueType.Equals"]/*'/>
        public bool Equals(HorizontalPosition other)
        {
            // Doubles are compared exactly, with no tolerance. Two positions converted from
            // different units may therefore differ by rounding.
            return this.relativeTo == other.relativeTo
                && this.positionType == other.positionType
                && this.value == other.value;
        }

        /// <include file='Comments.xml' path='Comments/Method[@name="ValueType.Equals"]/*'/>
        public override bool Equals(object obj)
        {
            return (obj is HorizontalPosition) && this.Equals((HorizontalPosition)obj);
        }

        /// <include file='Comments.xml' path='Comments/Method[@name="ValueType.GetHashCode"]/*'/>
        public override int GetHashCode()
        {
            // Uses the same three fields as Equals, so equal instances always produce equal hash
            // codes.
            return this.relativeTo.GetHashCode()
                ^ this.positionType.GetHashCode()
                ^ this.value.GetHashCode();
        }

        /// <summary>
        /// Converts the HorizontalPosition value to its text representation.
        /// </summary>
        public override string ToString()
        {
            switch (this.PositionType)
            {
                case HorizontalPositionType.Absolute:
                    // For example, a value of 72 gives "2.54 cm (72.00 pt) to the right of"
                    // followed by the anchor name.
                    return string.Format(
                        CultureInfo.InvariantCulture,
                        "{0:F2} cm ({1:F2} pt) to the right of {2}",
                        LengthUnitConverter.Convert(this.Value, LengthUnit.Point, LengthUnit.Centimeter), this.Value, this.RelativeTo);
                case HorizontalPositionType.LeftAlignInside:
                case HorizontalPositionType.RightAlignInside:
                    return string.Format(
                        CultureInfo.InvariantCulture,
                        "{0} of {1}",
                        this.PositionType, this.RelativeTo);
                default:
                    return string.Format(
                        CultureInfo.InvariantCulture,
                        "{0} relative to {1}", this.PositionType, this.RelativeTo);
            }
        }

        /// <summary>
        /// Returns a value indicating whether two instances of <see cref="HorizontalPosition"/> are equal.
        /// </summary>
        /// <param name="first">First object to compare.</param>
        /// <param name="second">Second object to compare.</param>
        /// <returns>
        /// <b>true</b> if both specified objects are equal; otherwise, <b>false</b>.
        /// </returns>
        public static bool operator ==(HorizontalPosition first, HorizontalPosition second)
        {
            return first.Equals(second);
        }

        /// <summary>
        /// Returns a value indicating whether two instances of <see cref="HorizontalPosition"/> are not equal.
        /// </summary>
        /// <param name="first">First object to compare.</param>
        /// <param name="second">Second object to compare.</param>
        /// <returns>
        /// <b>true</b> if both specified objects are not equal; otherwise, <b>false</b>.
        /// </returns>
        public static bool operator !=(HorizontalPosition first, HorizontalPosition second)
        {
            return !(first == second);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="HorizontalPosition"/> structure
        /// given the <paramref name="value"/> and the element which
        /// is relatively positioned to, i.e. the Margin.
        /// </summary>
        /// <param name="value">The Floating Element horizontal position.</param>
        /// <param name="positionType">The geometric relationship to which
        /// the Floating Element is relatively positioned to.</param>
        [Obsolete("Use any other constructor which accepts 'RalsaLin.Document.HorizontalPositionAnchor' as parameter instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public HorizontalPosition(double value, HorizontalPositionType positionType)
        {
            // This constructor does not convert units; the value is stored as given and treated as
            // points. The anchor is always Margin.
            this.relativeTo = HorizontalPositionAnchor.Margin;
            this.value = value;
            this.positionType = positionType;
        }
    }

}
