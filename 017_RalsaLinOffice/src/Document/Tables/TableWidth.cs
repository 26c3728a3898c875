namespace RalsaLin.Office.Document.Tables
{
    using System;
    using System.Globalization;

    /// <summary>
    /// This struct contains the width of a table units, which you can use in TableFormat object.
    /// </summary>
    public struct TableWidth : IEquatable<TableWidth>
    {
        #region Instances

        /// <summary>
        /// Gets the auto width value. Default width for TableFormat object.
        /// </summary>
        public static readonly TableWidth Auto = new TableWidth();
        #endregion

        #region Fields

        private readonly double value;
        private readonly TableWidthUnit unit;
        #endregion

        #region Properties

        /// <summary>
        /// Gets the table width value.
        /// </summary>
        public double Value { get { return value; } }

        /// <summary>
        /// Gets the table width unit.
        /// </summary>
        public TableWidthUnit Unit { get { return unit; } }
        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TableWidth"/> struct.
        /// </summary>
        /// <param name="value">The width value of the table.</param>
        /// <param name="unit">The width unit of the table.</param>
        public TableWidth(double value, TableWidthUnit unit)
        {
            this.value = value;
            this.unit = unit;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Indicates whether this instance and a specified object are equal.
        /// </summary>
        /// <returns>
        /// true if objects are equal; otherwise, false.
        /// </returns>
        /// <param name="other">Another object to compare to.</param>
        public bool Equals(TableWidth other)
        {
            // Uses exact double equality, so widths that differ only by rounding are unequal;
            // because == is used, NaN values never equal each other, not even themselves.
            return this.Value == other.Value && this.Unit == other.Unit;
        }

        /// <summary>
        /// Returns a value indicating whether this instance is equal to a specified object.
        /// </summary>
        /// <param name="obj">An object to compare to this instance.</param>
        /// <returns>true if obj has the same value as this instance; otherwise, false.</returns>
        /// <filterpriority>2</filterpriority>
        public override bool Equals(object obj)
        {
            // Boxed values of other types, and null, compare as unequal instead of throwing.
            return obj is TableWidth ? this.Equals((TableWidth)obj) : false;
        }

        /// <summary>Returns the hash code for the current <see cref="TableWidth"/> object.</summary>
        /// <returns>
        ///   A 32-bit signed integer hash code.
        ///   </returns>
        /// <filterpriority>2</filterpriority>
        public override int GetHashCode()
        {
            // XOR of both parts keeps equal widths on equal hashes; note that 0.0 and -0.0 compare
            // equal but may hash differently.
            return this.Value.GetHashCode() ^ this.Unit.GetHashCode();
        }

        /// <summary>
        /// Converts the value  of the current <see cref="TableWidth"/> object 
        /// to its equivalent string representation.
        /// </summary>
        /// <returns>
        /// A string representation of the value of the current instance.
        /// </returns>
        /// <filterpriority>2</filterpriority>
        public override string ToString()
        {
            // An Auto unit prints only the unit name and leaves out the value, so two Auto widths
            // with different values print the same text.
            return this.Unit != TableWidthUnit.Auto ? string.Format(CultureInfo.InvariantCulture, "Value: {0}, Unit: {1}", this.Value, this.Unit) : TableWidthUnit.Auto.ToString();
        }
        #endregion

        #region Operators

        /// <summary>
        /// Indicates whether two <see cref="TableWidth"/> structures are equal.
        /// </summary>
        /// <returns>
        /// true if both structures have the same value; otherwise, false.
        /// </returns>
        /// <param name="first">First <see cref="TableWidth"/> to compare to.</param>
        /// <param name="second">Second <see cref="TableWidth"/> to compare to.</param>
        /// <filterpriority>3</filterpriority>
        public static bool operator ==(TableWidth first, TableWidth second)
        {
            return first.Equals(second);
        }

        /// <summary>
        /// Indicates whether two <see cref="TableWidth"/> structures are not equal.
        /// </summary>
        /// <returns>
        /// true if the structures have different values; otherwise, false.
        /// </returns>
        /// <param name="first">First <see cref="TableWidth"/> to compare to.</param>
        /// <param name="second">Second <see cref="TableWidth"/> to compare to.</param>
        /// <filterpriority>3</filterpriority>
        public static bool operator !=(TableWidth first, TableWidth second)
        {
            // Defined as the negation of == so the two operators cannot disagree.
            return !(first == second);
        }
        #endregion
    }
}
