/*
 * An immutable vertical placement made of an anchor, a position type and a value in points that
 * counts for Absolute placement. Public constructors convert units or fix the value at 0 for
 * alignments. SetRelativeTo and SetPosition return copies with one part replaced. Equality
 * compares all three fields exactly.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin.Document
{
    public struct VerticalPosition : IEquatable<VerticalPosition>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly VerticalPositionAnchor relativeTo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly VerticalPositionType positionType;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double value;

        /// <summary>
        /// This older constructor always anchors to Margin.
        /// </summary>
        [Obsolete("Use any other constructor which accepts 'RalsaLin.Document.VerticalPositionAnchor' as parameter instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public VerticalPosition(double value, VerticalPositionType positionType)
        {
            relativeTo = VerticalPositionAnchor.Margin;
            this.value = value;
            this.positionType = positionType;
        }

        internal VerticalPosition(VerticalPositionAnchor anchor, double value, VerticalPositionType positionType)
        {
            relativeTo = anchor;
            this.value = value;
            this.positionType = positionType;
        }

        /// <summary>
        /// The distance is converted to points and the type is fixed to Absolute.
        /// </summary>
        public VerticalPosition(double absolutePosition, LengthUnit unit, VerticalPositionAnchor below)
            : this(below, LengthUnitConverter.Convert(absolutePosition, unit, LengthUnit.Point), VerticalPositionType.Absolute)
        { }

        /// <summary>
        /// For alignment-based positions the value is always 0.
        /// </summary>
        public VerticalPosition(VerticalPositionType alignment, VerticalPositionAnchor relativeTo)
            : this(relativeTo, 0d, alignment)
        { }

        public VerticalPositionAnchor RelativeTo => relativeTo;

        public VerticalPositionType PositionType => positionType;

        public double Value => value;

#pragma warning disable 0612
        /// <summary>
        /// This keeps the value and type and replaces only the anchor.
        /// </summary>
        internal VerticalPosition SetRelativeTo(VerticalPositionAnchor relativeToValue)
        {
            return new VerticalPosition(relativeToValue, value, positionType);
        }

        /// <summary>
        /// This keeps this position's anchor and takes the other position's value and type.
        /// </summary>
        internal VerticalPosition SetPosition(VerticalPosition position)
        {
            return new VerticalPosition(relativeTo, position.value, position.positionType);
        }
#pragma warning restore 0612

        public bool Equals(VerticalPosition other)
        {
            // The value is compared with ==, so a position holding a NaN value is not equal to
            // itself.
            return relativeTo == other.relativeTo && positionType == other.positionType && value == other.value;
        }

        public override bool Equals(object obj)
        {
            return obj is VerticalPosition && Equals((VerticalPosition)obj);
        }

        public override int GetHashCode()
        {
            // The hash XORs the three parts, so equal positions hash alike.
            return relativeTo.GetHashCode() ^ positionType.GetHashCode() ^ value.GetHashCode();
        }

        public override string ToString()
        {
            string result;
            // Only Absolute positions print their distance, in cm and pt. Other types print just
            // the type and the anchor, ignoring the value.
            if (PositionType == VerticalPositionType.Absolute)
            {
                result = string.Format(CultureInfo.InvariantCulture, "{0:F2} cm ({1:F2} pt) below {2}", LengthUnitConverter.Convert(Value, LengthUnit.Point, LengthUnit.Centimeter), Value, RelativeTo);
            }
            else
            {
                result = string.Format(CultureInfo.InvariantCulture, "{0} relative to {1}", PositionType, RelativeTo);
            }
            return result;
        }

        public static bool operator ==(VerticalPosition first, VerticalPosition second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(VerticalPosition first, VerticalPosition second)
        {
            return !(first == second);
        }
    }
}
