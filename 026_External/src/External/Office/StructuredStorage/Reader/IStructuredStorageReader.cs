namespace External.Office.StructuredStorage.Reader
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// The interface for Structured Storage Reader.
    /// </summary>
    internal interface IStructuredStorageReader : IDisposable
    {
        /// <summary>
        /// Gets all the entries in the Structured Storage.
        /// </summary>
        ICollection<DirectoryEntry> AllEntries { get; }

        /// <summary>
        /// Gets all the stream entries in the Structured Storage.
        /// </summary>
        ICollection<DirectoryEntry> AllStreamEntries { get; }

        /// <summary>
        /// Gets full path and name of all entries in the Structured Storage.
        /// </summary>
        ICollection<string> FullNameOfAllEntries { get; }

        /// <summary>
        /// Gets full path and name of all stream entries in the Structured Storage.
        /// </summary>
        ICollection<string> FullNameOfAllStreamEntries { get; }

        /// <summary>
        /// Gets the root directory entry.
        /// </summary>
        DirectoryEntry RootDirectoryEntry { get; }

        /// <summary>
        /// Closses the storage object.
        /// </summary>
        void Close();

        /// <summary>
        /// Gets the Stream object with the given stream name from the Structured Storage.
        /// </summary>
        /// <param name="path">The path of name.</param>
        /// <returns>The indicated stream in the storage.</returns>
        VirtualStream GetStream(string path);
    }
}
