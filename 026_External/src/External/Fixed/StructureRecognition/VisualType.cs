namespace External.Fixed.StructureRecognition
{
    /// <summary>
    /// The element visual type.
    /// </summary>
    internal enum VisualType
    {
        /// <summary>
        /// The text element.
        /// </summary>
        Text = 0,

        /// <summary>
        /// The rectangle element.
        /// </summary>
        Rectangle = 1,

        /// <summary>
        /// The image element.
        /// </summary>
        Image = 2,

        /// <summary>
        /// The line element.
        /// </summary>
        Line = 3,

        /// <summary>
        /// The text paragraph element.
        /// </summary>
        Paragraph = 4,

        /// <summary>
        /// The fixed page element.
        /// </summary>
        Page = 5,

        /// <summary>
        /// The fixed page section element.
        /// </summary>
        Section = 6,

        /// <summary>
        /// The text cluster element.
        /// </summary>
        Cluster = 7,

        /// <summary>
        /// The sub text cluster element.
        /// </summary>
        Segment = 8,

        /// <summary>
        /// The block drawn element.
        /// </summary>
        Block = 9,

        /// <summary>
        /// The fixed table element.
        /// </summary>
        Table = 10,

        /// <summary>
        /// The column of the fixed table.
        /// </summary>
        TableColumn = 11,

        /// <summary>
        /// The row of the fixed table.
        /// </summary>
        TableRow = 12,

        /// <summary>
        /// The cell of the fixed table.
        /// </summary>
        TableCell = 13,

        /// <summary>
        /// The border line element.
        /// </summary>
        BorderLine = 14,

        /// <summary>
        /// The single (regular) border element.
        /// </summary>
        SingleBorder = 15,

        /// <summary>
        /// The multiple border element egotistically written as N as in N parts in a whole.
        /// </summary>
        MultipleBorders = 16,
    }
}
