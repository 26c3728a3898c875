namespace External.Fixed.Structure
{
    /// <summary>
    /// The line space type.
    /// </summary>
    internal enum LineSpaceType
    {
        /// <summary>
        /// The default value is multiple.
        /// </summary>
        Multiple = 0,

        /// <summary>
        /// The exactly pitch.
        /// </summary>
        Exactly = 1,

        /// <summary>
        /// The at least pitch.
        /// </summary>
        AtLeast = 2,
    }
}
