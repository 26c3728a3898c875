namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the mode of how a region is combined with another region.
    /// </summary>
    internal enum XCombineMode
    {
        /// <summary>
        /// One region replaces another.
        /// </summary>
        Replace,

        /// <summary>
        /// One region replaces the intersection of both regions.
        /// </summary>
        Intersect,

        /// <summary>
        /// One region replaces the union of both regions.
        /// </summary>
        Union,

        /// <summary>
        /// One region replaces the result of the xor operation of both regions.
        /// </summary>
        Xor,

        /// <summary>
        /// One region replaces the result of the exclusion of both regions.
        /// </summary>
        Exclude,

        /// <summary>
        /// One region replaces the result of the complement of both regions.
        /// </summary>
        Complement,
    }
}
