#pragma warning disable 1591
#pragma warning disable 419

namespace External.Zip
{
    using System;
    using System.IO;
    using ZipStream = System.IO.Stream;


    /// <summary>
    /// Entries are only gathered here; the archive is written out when Close or Dispose runs.
    /// </summary>
    internal abstract class ZipWriter : IDisposable
    {
        public void AddEntry(string entryPath, Stream stream)
        {
            // Entries are compressed by default.
            this.AddEntry(entryPath, stream, true);
        }

        public abstract void AddEntry(string entryPath, Stream stream, bool compress);

        public abstract void Close();

        /// <summary>
        /// Implementation of Dispose pattern.
        /// </summary>
        public void Dispose()
        {
            // For writers this also saves the archive, so leaving out Dispose or Close means
            // nothing gets written.
            this.Close();
            // suppress finalizer not needed since we have no unmanaged resources
        }
    }
}
