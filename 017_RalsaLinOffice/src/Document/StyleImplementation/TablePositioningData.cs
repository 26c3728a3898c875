using System;
using System.Globalization;

namespace RalsaLin.Office.Document.StyleImplementation
{
    #region struct TablePositioningData

    /// <summary>
    ///     Holds data to create positioning
    /// </summary>
    internal struct TablePositioningData : IEquatable<TablePositioningData>
    {
        private readonly HorizontalPosition horizontalPosition;
        private readonly VerticalPosition verticalPosition;
        private readonly Padding distanceFromSurroundingText;
        /// <summary>
        /// Null stands for overflow allowed; only false is ever stored through SetAllowOverflow.
        /// </summary>
        private readonly bool? allowOverflow;

        private TablePositioningData(HorizontalPosition horizontalPosition, VerticalPosition verticalPosition,
            Padding distanceFromSurroundingText, bool? allowOverflow)
        {
            this.horizontalPosition = horizontalPosition;
            this.verticalPosition = verticalPosition;
            this.distanceFromSurroundingText = distanceFromSurroundingText;
            this.allowOverflow = allowOverflow;
        }

        /// <summary>
        ///     Gets the horizontal position of the table
        /// </summary>
        public HorizontalPosition HorizontalPosition
        {
            get { return horizontalPosition; }
        }

        /// <summary>
        ///     Gets the vertical position of the table
        /// </summary>
        public VerticalPosition VerticalPosition
        {
            get { return verticalPosition; }
        }

        /// <summary>
        ///     Gets the padding between the positioned table and nearby text
        /// </summary>
        public Padding DistanceFromSurroundingText
        {
            get { return distanceFromSurroundingText; }
        }

        /// <summary>
        ///     Gets a value indicating whether the positioned table can cross page boundaries
        /// </summary>
        public bool? AllowOverflow
        {
            get { return allowOverflow; }
        }

        /// <summary>
        ///     Gets a new instance of TablePositioningData with the horizontal position set to the provided value
        /// </summary>
        /// <param name="value">The new horizontal position</param>
        /// <returns>A new instance</returns>
        public TablePositioningData SetHorizontalPosition(HorizontalPosition value)
        {
            return new TablePositioningData(value, verticalPosition, distanceFromSurroundingText, allowOverflow);
        }

        /// <summary>
        ///     Gets a new instance of TablePositioningData with the vertical position set to the provided value
        /// </summary>
        /// <param name="value">The new vertical position</param>
        /// <returns>A new instance</returns>
        public TablePositioningData SetVerticalPosition(VerticalPosition value)
        {
            return new TablePositioningData(horizontalPosition, value, distanceFromSurroundingText, allowOverflow);
        }

        /// <summary>
        ///     Gets a new instance of TablePositioningData with the distance from surrounding text set to the provided value
        /// </summary>
        /// <param name="value">The new distance from surrounding text</param>
        /// <returns>A new instance</returns>
        public TablePositioningData SetDistanceFromSurroundingText(Padding value)
        {
            return new TablePositioningData(horizontalPosition, verticalPosition, value, allowOverflow);
        }

        /// <summary>
        ///     Gets a new instance of TablePositioningData with the allow overflow set to the provided value
        /// </summary>
        /// <param name="value">The new allow overflow value</param>
        /// <returns>A new instance</returns>
        public TablePositioningData SetAllowOverflow(bool value)
        {
            return new TablePositioningData(horizontalPosition, verticalPosition, distanceFromSurroundingText,
                value == true ? null : new Nullable<bool>(false));
        }

        #region Equality

        /// <summary>
        /// Compares the stored nullable, so an instance with null and one with false differ.
        /// </summary>
        public bool Equals(TablePositioningData other)
        {
            return horizontalPosition == other.horizontalPosition && verticalPosition == other.verticalPosition &&
                distanceFromSurroundingText == other.distanceFromSurroundingText &&
                Nullable.Equals(allowOverflow, other.allowOverflow);
        }

        /// <summary>Determines whether an object is equal to the current instance of TablePositioningData</summary>
        /// <param name="obj">The object to compare to the current instance of TablePositioningData</param>
        /// <returns>True if the object is equal to the current instance of TablePositioningData; otherwise false</returns>
        public override bool Equals(Object obj)
        {
            if (!(obj is TablePositioningData))
            {
                return false;
            }

            return Equals((TablePositioningData)obj);
        }

        /// <summary>Gets the hash code of the current instance of TablePositioningData</summary>
        /// <returns>The hash code of the current instance</returns>
        public override Int32 GetHashCode()
        {
            // XOR of the field hashes; equal values always hash alike, though swapping equal-typed
            // fields can collide.
            return horizontalPosition.GetHashCode() ^ verticalPosition.GetHashCode() ^
                distanceFromSurroundingText.GetHashCode() ^ allowOverflow.GetHashCode();
        }

        /// <summary>Returns a string representation of the current instance of TablePositioningData</summary>
        /// <returns>A string representation of the current instance</returns>
        public override String ToString()
        {
            return String.Format(CultureInfo.InvariantCulture,
                "HorizontalPosition: {0}, VerticalPosition: {1}, DistanceFromSurroundingText: {2}, AllowOverflow: {3}",
                horizontalPosition, verticalPosition, distanceFromSurroundingText, allowOverflow);
        }

        /// <summary>Determines whether two instances of TablePositioningData are equal</summary>
        /// <param name="first">The first instance</param>
        /// <param name="second">The second instance</param>
        /// <returns>True if the instances are equal; otherwise false</returns>
        public static bool operator ==(TablePositioningData first, TablePositioningData second)
        {
            return first.Equals(second);
        }

        /// <summary>Determines whether two instances of TablePositioningData are not equal</summary>
        /// <param name="first">The first instance</param>
        /// <param name="second">The second instance</param>
        /// <returns>True if the instances are not equal; otherwise false</returns>
        public static bool operator !=(TablePositioningData first, TablePositioningData second)
        {
            return !(first == second);
        }

        #endregion
    }

    #endregion
}
