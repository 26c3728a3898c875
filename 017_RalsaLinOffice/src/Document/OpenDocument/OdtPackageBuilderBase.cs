/*
 * Abstract base for access to package parts. Subclasses supply how parts are found, created and
 * related, and how they are disposed. This class records each stream returned by CreatePart
 * together with its path and content type, and turns a failed TryGetPart into a
 * FileNotFoundException in GetPart. Dispose forwards only to DisposeInternal.
 */
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.OpenXml.IO.Packaging;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal abstract class OdtPackageBuilderBase : System.IDisposable
    {
        private struct PartStreamData
        {
            public string ContentType;
            public string Path;
            public Stream Stream;
        }

        /// <summary>
        /// Keys compare ordinally and ignore case, so "/Content.xml" and "/content.xml" are the
        /// same entry.
        /// </summary>
        public IDictionary<string, string> Parts = new Dictionary<string, string>(System.StringComparer.OrdinalIgnoreCase);
        private List<PartStreamData> createdStreams = new List<PartStreamData>();

        public abstract RelationshipCollection GetPartRelationships(string path);

        public abstract bool TryGetPart(string path, out Stream stream);

        protected abstract Stream CreatePartInternal(string path, string contentType);

        protected abstract void DisposeInternal();

        /// <summary>
        /// The stream comes from the subclass, and its path and content type are recorded before
        /// the stream is returned to the caller.
        /// </summary>
        public Stream CreatePart(string path, string contentType)
        {
            Stream createdStream = CreatePartInternal(path, contentType);

            createdStreams.Add(new PartStreamData()
                {
                    Stream = createdStream,
                    Path = path,
                    ContentType = contentType,
                });
            return createdStream;
        }

        public void Dispose()
        {
            Dispose(true);
        }

        public void Dispose(bool exceptionIfNotClosed)
        {
            DisposeInternal();
        }

        public Stream GetPart(string path)
        {
            Stream stream;
            if (!TryGetPart(path, out stream))
                throw new FileNotFoundException("Part \"" + path + "\" does not exist.");
            return stream;
        }
    }
}
