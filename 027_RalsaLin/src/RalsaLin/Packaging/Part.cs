/*
 * Base for a single part, holding an immutable name, content type and compression flag. The Tag
 * slot is where part readers and writers store their decoded or written value. Stream access comes
 * from the subclass through GetStreamCore, and ToArray copies the whole stream into a byte array.
 */
using System.Diagnostics;
using System.Globalization;
using System.IO;
using RalsaLin.IO;

namespace RalsaLin.Packaging
{
    internal abstract class Part : PackageOrPart
    {
        protected Part(string name, string contentType, bool isCompressed)
        {
            this.name = name;
            ContentType = contentType;
            IsCompressed = isCompressed;
        }

        public sealed override string Name => name;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public sealed override string DisplayName => this.Package.DisplayName + this.Name;
        public string ContentType { get; }
        public bool IsCompressed { get; }
        public object Tag
        {
            get;
            set;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly string name;
        protected abstract Stream GetStreamCore();

        public Stream GetStream()
        {
            return GetStreamCore();
        }
        /// <summary>
        /// The array is taken while both streams are still open, and then both are disposed.
        /// </summary>
        public byte[] ToArray()
        {
            using (MemoryStream MemoryStream = new MemoryStream())
            {
                using (Stream RawStream = GetStream())
                {
                    StreamHelper.CopyStream(RawStream, MemoryStream);
                    return MemoryStream.ToArray();
                }
            }
        }

        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "Name = {0}, ContentType = {1}, IsCompressed = {2}", this.Name, this.ContentType, this.IsCompressed);
    }
}
