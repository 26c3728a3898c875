namespace RalsaLin.Document.StyleImplementation
{
    using System;
    using System.Globalization;

    /// <summary>
    /// Encapsulates table positioning properties, which are never inherited - each table may have specific settings.
    /// It is used as a value of <see cref="TableFormatData"/> property.
    /// </summary>
    internal struct TablePositioningData : IEquatable<TablePositioningData>
    {
        /// <summary>
        /// Backing value for <see cref="HorizontalPosition"/>.
        /// </summary>
        private readonly HorizontalPosition horizontalPosition;

        /// <summary>
        /// Backing value for <see cref="VerticalPosition"/>.
        /// </summary>
        private readonly VerticalPosition verticalPosition;

        /// <summary>
        /// Backing value for <see cref="DistanceFromSurroundingText"/>.
        /// </summary>
        private readonly Padding distanceFromSurroundingText;

        /// <summary>
        /// Backing value for <see cref="AllowOverflow"/>.
        /// </summary>
        private readonly bool? allowOverflow;

        /// <summary>
        /// The struct is immutable; each setter returns a copy with a single field replaced.
        /// </summary>
        private TablePositioningData(
            HorizontalPosition horizontalPosition,
            VerticalPosition verticalPosition,
            Padding distanceFromSurroundingText,
            bool? allowOverflow)
        {
            this.horizontalPosition = horizontalPosition;
            this.verticalPosition = verticalPosition;
            this.distanceFromSurroundingText = distanceFromSurroundingText;
            this.allowOverflow = allowOverflow;
        }

        /// <summary>
        /// Gets the data describing how the table is positioned horizontally relative to the paragraph.
        /// </summary>
        public HorizontalPosition HorizontalPosition =>
            this.horizontalPosition;

        /// <summary>
        /// Gets the data describing how the table is positioned vertically relative to the paragraph.
        /// </summary>
        public VerticalPosition VerticalPosition =>
            this.verticalPosition;

        /// <summary>
        /// Gets the data describing the when any surrounding content shall start to flow around the text box.
        /// </summary>
        public Padding DistanceFromSurroundingText =>
            this.distanceFromSurroundingText;

        /// <summary>
        /// Gets the setting determining whether the floating table can overflow the page margins.
        /// </summary>
        public bool? AllowOverflow =>
            this.allowOverflow;

        /// <summary>
        /// Sets new value of the <see cref="HorizontalPosition"/> property.
        /// </summary>
        /// <param name="value">New value.</param>
        /// <returns>New type value.</returns>
        public TablePositioningData SetHorizontalPosition(HorizontalPosition value) =>
            new TablePositioningData(
                value, 
                this.verticalPosition, 
                this.distanceFromSurroundingText, 
                this.allowOverflow);

        /// <summary>
        /// Sets new value of the <see cref="VerticalPosition"/> property.
        /// </summary>
        /// <param name="value">New value.</param>
        /// <returns>New type value.</returns>
        public TablePositioningData SetVerticalPosition(VerticalPosition value) =>
            new TablePositioningData(
                this.horizontalPosition,
                value,
                this.distanceFromSurroundingText,
                this.allowOverflow);

        /// <summary>
        /// Sets new value of the <see cref="DistanceFromSurroundingText"/> property.
        /// </summary>
        /// <param name="value">New value.</param>
        /// <returns>New type value.</returns>
        public TablePositioningData SetDistanceFromSurroundingText(Padding value) =>
            new TablePositioningData(
                this.horizontalPosition,
                this.verticalPosition,
                value,
                this.allowOverflow);

        /// <summary>
        /// Sets new value of the <see cref="AllowOverflow"/> property.
        /// </summary>
        /// <param name="value">New value.</param>
        /// <returns>New type value.</returns>
        public TablePositioningData SetAllowOverflow(bool value) =>
            new TablePositioningData(
                this.horizontalPosition,
                this.verticalPosition,
                this.distanceFromSurroundingText,
                value ? null : (bool?)false);

        /// <summary>
        /// Two nulls for allowOverflow compare equal, so the default state and an explicit true
        /// look the same.
        /// </summary>
        public bool Equals(TablePositioningData other) =>
            this.horizontalPosition == other.horizontalPosition &&
            this.verticalPosition == other.verticalPosition &&
            this.distanceFromSurroundingText == other.distanceFromSurroundingText &&
            this.allowOverflow == other.allowOverflow;

        public override bool Equals(object obj)
        {
            if (!(obj is TablePositioningData))
            {
                return false;
            }

            return this.Equals((TablePositioningData)obj);
        }

        /// <summary>
        /// XOR combining lets equal values produce equal hashes; fields that swap between positions
        /// may collide, which is acceptable for a hash.
        /// </summary>
        public override int GetHashCode() =>
            this.horizontalPosition.GetHashCode() ^
            this.verticalPosition.GetHashCode() ^
            this.distanceFromSurroundingText.GetHashCode() ^
            this.allowOverflow.GetHashCode();

        public override string ToString() =>
            string.Format(
                CultureInfo.InvariantCulture,
                "HorizontalPosition: {0}, VerticalPosition: {1}, DistanceFromSurroundingText: {2}, AllowOverflow: {3}",
                this.horizontalPosition,
                this.verticalPosition,
                this.distanceFromSurroundingText,
                this.allowOverflow);

        /// <summary>
        /// The operators forward to Equals, so == and Equals always agree.
        /// </summary>
        public static bool operator ==(TablePositioningData first, TablePositioningData second) =>
            first.Equals(second);

        public static bool operator !=(TablePositioningData first, TablePositioningData second) =>
            !(first == second);
    }
}
