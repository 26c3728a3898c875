using System;
using System.Globalization;

namespace RalsaLin.Document.Tables
{
    /// <summary>
    /// Represents an absolute or relative unit of measurement.
    /// </summary>
    public struct TableWidth : IEquatable<TableWidth>
    {
        /// Width of the object is determined automatically.
        public static readonly TableWidth Auto;

        private readonly double value;
        private readonly TableWidthUnit unit;

        /// <summary>
        /// Constructs the specified structure.
        /// </summary>
        /// <param name="value">Initial measurement.</param>
        /// <param name="unit">Unit for the specified measurement.</param>
        public TableWidth(double value, TableWidthUnit unit)
        {
            this.value = value;
            this.unit = unit;
        }

        /// <summary>
        /// Gets the value of the measurement.
        /// </summary>
        public double Value
        {
            get { return value; }
        }

        /// <summary>
        /// Gets the unit of the measurement.
        /// </summary>
        public TableWidthUnit Unit
        {
            get { return unit; }
        }

        #region IEquatable<TableWidth> Members
        /// <summary>
        /// Indicates whether the current structure is equal to another structure.
        /// </summary>
        /// <param name="other">A structure to compare with this structure.</param>
        /// <returns><b>true</b> if the current structure is equal to the other structure; otherwise, <b>false</b>.</returns>
        public bool Equals(TableWidth other)
        {
            // Exact double comparison: NaN never equals itself, and values differing only by
            // rounding are unequal.
            return value == other.value && unit == other.unit;
        }
        #endregion

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="obj">The object to compare with the current object.</param>
        /// <returns><b>true</b> if the specified object is equal to the current object; otherwise, <b>false</b>.</returns>
        public override bool Equals(object obj)
        {
            if (!(obj is TableWidth))
                return false;
            return Equals((TableWidth)obj);
        }

        /// <summary>
        /// Returns the hash code for this structure.
        /// </summary>
        /// <returns>Hash code for this structure.</returns>
        public override int GetHashCode()
        {
            // Equal widths hash alike; a width of zero and negative zero compare equal, so it
            // relies on double hashing them the same.
            return value.GetHashCode() ^ unit.GetHashCode();
        }

        /// <summary>
        /// Converts this structure to a human-readable string.
        /// </summary>
        /// <returns>A string representing this structure.</returns>
        public override string ToString()
        {
            // Auto widths print only the unit name, ignoring any stored value, yet Equals still
            // compares that value.
            if (unit == TableWidthUnit.Auto)
                return TableWidthUnit.Auto.ToString();
            else
                return string.Format(CultureInfo.InvariantCulture, "Value: {0}, Unit: {1}", value, unit);
        }

        #region Operations
        /// <summary>
        /// Returns a value that indicates whether first specified structure equals another specified structure.
        /// </summary>
        /// <param name="first">The first structure to compare.</param>
        /// <param name="second">The second structure to compare with first parameter.</param>
        /// <returns><b>true</b> if first equals second; otherwise, <b>false</b>.</returns>
        public static bool operator ==(TableWidth first, TableWidth second)
        {
            return first.Equals(second);
        }

        /// <summary>
        /// Returns a value that indicates whether first specified structure is not equal to another specified structure.
        /// </summary>
        /// <param name="first">The first structure to compare.</param>
        /// <param name="second">The second structure to compare with first parameter.</param>
        /// <returns><b>true</b> if first is not equal to second; otherwise false.</returns>
        public static bool operator !=(TableWidth first, TableWidth second)
        {
            return !(first == second);
        }

        #endregion
    }
}
