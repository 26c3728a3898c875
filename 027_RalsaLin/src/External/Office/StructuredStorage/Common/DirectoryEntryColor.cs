namespace External.Office.StructuredStorage.Common
{
    /// <summary>
    /// The directory entry color used for balanced binary tree computation.
    /// </summary>
    internal enum DirectoryEntryColor
    {
        /// <summary>
        /// The node is RED.
        /// </summary>
        DE_RED = 0x0000,

        /// <summary>
        /// The node is BLACK.
        /// </summary>
        DE_BLACK = 0x0001,
    }
}
