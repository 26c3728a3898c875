namespace External.IO.Packaging
{
    using System;

    /// <summary>
    /// Attributes describing element of package.
    /// </summary>
    [Flags]
    internal enum PackagePartTypeAttributes
    {
        /// <summary>
        /// None
        /// </summary>
        None = 0x0000,

        /// <summary>
        /// The part may appear only once in package.
        /// </summary>
        Unique = 0x0002,

        /// <summary>
        /// The part may only be referenced by a source part.
        /// </summary>
        InternalOnly = 0x0001,
    }
}
