namespace External.Fonts.OpenType
{
    /// <summary>
    /// The platform id enumeration.
    /// </summary>
    internal enum PlatformId
    {
        /// <summary>
        /// The apple platform id.
        /// </summary>
        Apple = 0,

        /// <summary>
        /// The macintosh platform id.
        /// </summary>
        Mac = 1,

        /// <summary>
        /// The ISO platform id.
        /// </summary>
        Iso = 2,

        /// <summary>
        /// The microsoft windows platform id.
        /// </summary>
        Win = 3,
    }
}
