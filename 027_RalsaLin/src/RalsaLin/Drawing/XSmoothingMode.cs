namespace RalsaLin.Drawing
{
    using System;

    /// <summary>
    /// Specifies the rendering quality of a graphics context.
    /// </summary>
    [Flags]
    internal enum XSmoothingMode
    {
        /// <summary>
        /// Indicates an invalid mode.
        /// </summary>
        Invalid = -1,

        /// <summary>
        /// Specifies the default rendering mode with high speed but no antialiasing.
        /// </summary>
        Default = 0,

        /// <summary>
        /// Specifies the default rendering mode with high speed but no antialiasing.
        /// </summary>
        HighSpeed = 1,

        /// <summary>
        /// Specifies the high quality, low speed rendering and antialiasing.
        /// </summary>
        HighQuality = 2,

        /// <summary>
        /// Specifies no antialiasing.
        /// </summary>
        None = 3,      

        /// <summary>
        /// Specifies antialiased rendering.
        /// </summary>
        AntiAlias = 4,
    }
}
