namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Represents a column in the text frame.
    /// </summary>
    internal sealed class TextColumn
    {
        readonly double width;
        readonly double spaceAfter;

        /// <summary>
        /// Widths are stored without any checks, so negative values are kept as they are.
        /// </summary>
        public TextColumn(double width, double spaceAfter)
        {
            this.width = width;
            this.spaceAfter = spaceAfter;
        }

        /// <summary>
        /// The width of the column.
        /// </summary>
        public double Width
        {
            get { return width; }
        }

        /// <summary>
        /// Space after the column.
        /// </summary>
        public double SpaceAfter
        {
            get { return spaceAfter; }
        }
    }
}
