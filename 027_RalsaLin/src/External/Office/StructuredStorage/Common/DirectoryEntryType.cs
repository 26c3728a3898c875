namespace External.Office.StructuredStorage.Common
{
    /// <summary>
    /// The directory entry type.
    /// </summary>
    internal enum DirectoryEntryType
    {
        /// <summary>
        /// Invalid entry type value.
        /// </summary>
        STGTY_INVALID = 0x0000,

        /// <summary>
        /// The storage entry.
        /// </summary>
        STGTY_STORAGE = 0x0001,

        /// <summary>
        /// The stream entry.
        /// </summary>
        STGTY_STREAM = 0x0002,

        /// <summary>
        /// The lockbytes entry.
        /// </summary>
        STGTY_LOCKBYTES = 0x0003,

        /// <summary>
        /// The property entry.
        /// </summary>
        STGTY_PROPERTY = 0x0004,

        /// <summary>
        /// The root entry.
        /// </summary>
        STGTY_ROOT = 0x0005,
    }
}
