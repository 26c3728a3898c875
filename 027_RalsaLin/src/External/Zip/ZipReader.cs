#pragma warning disable 1591
#pragma warning disable 419

namespace External.Zip
{
    using System;
    using System.IO;
    using System.Collections.Generic;

    using ZipStream = System.IO.Stream;

    /// <summary>
    /// Disposing is the same as calling Close, so a using block releases the archive.
    /// </summary>
    internal abstract class ZipReader : IDisposable
    {
        public abstract IEnumerable<string> Entries
        {
            get;
        }

        /// <summary>
        /// Returns null when no entry has that path.
        /// </summary>
        public abstract ZipStream GetEntry(string entryPath);

        public abstract void Close();

        /// <summary>
        /// Implementation of Dispose pattern.
        /// </summary>
        public void Dispose()
        {
            // Dispose does no more than Close, so calling both runs the close logic twice.
            this.Close();
            // suppress finalizer not needed since we have no unmanaged resources
        }
    }
}
