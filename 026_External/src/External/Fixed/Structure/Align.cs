namespace External.Fixed.Structure
{
    /// <summary>
    /// The align.
    /// </summary>
    internal enum Align
    {
        /// <summary>
        /// The left align.
        /// </summary>
        Start = 0,

        /// <summary>
        /// The center align.
        /// </summary>
        Center = 1,

        /// <summary>
        /// The right align.
        /// </summary>
        End = 2,

        /// <summary>
        /// The justify.
        /// </summary>
        Justify = 3,
    }
}
