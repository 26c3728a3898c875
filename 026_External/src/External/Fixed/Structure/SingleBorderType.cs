namespace External.Fixed.Structure
{
    /// <summary>
    /// The type of border that define the regular arrangement of visual segment border.
    /// </summary>
    internal enum SingleBorderType
    {
        /// <summary>
        /// The left border.
        /// </summary>
        Left = 0,

        /// <summary>
        /// The top border.
        /// </summary>
        Top = 1,

        /// <summary>
        /// The right border.
        /// </summary>
        Right = 2,

        /// <summary>
        /// The bottom border.
        /// </summary>
        Bottom = 3,

        /// <summary>
        /// The inside horizontal border.
        /// </summary>
        InsideHorizontal = 4,

        /// <summary>
        /// The inside vertical border.
        /// </summary>
        InsideVertical = 5,

        /// <summary>
        /// The diagonal down.
        /// </summary>
        DiagonalDown = 6,

        /// <summary>
        /// The diagonal up border.
        /// </summary>
        DiagonalUp = 7,
    }
}
