/*
 * Base for one part of a package, holding its name, content type and compression flag, all fixed
 * at construction. Its content is read through the derived GetStreamCore, and Tag carries the
 * value that a PartReader or PartWriter last produced for it.
 */
namespace RalsaLin.Office.Packaging
{
    using System.Diagnostics;
    using System.IO;
    using RalsaLin.Office.IO;

    abstract class Part : PackageOrPart
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly string name;

        public string ContentType
        {
            get;
            private set;
        }

        public bool IsCompressed
        {
            get;
            private set;
        }

        public object Tag
        {
            get;
            set;
        }

        protected Part(string name, string contentType, bool isCompressed)
        {
            this.name = name;

            this.ContentType = contentType;

            this.IsCompressed = isCompressed;
        }

        public sealed override string Name
        {
            get
            {
                return this.name;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public sealed override string DisplayName
        {
            get
            {
                // Joins the package display name and the part name, e.g. "report.docx" with
                // "/word/document.xml" gives "report.docx/word/document.xml".
                return this.Package.DisplayName + this.Name;
            }
        }

        public Stream GetStream()
        {
            return this.GetStreamCore();
        }

        protected abstract Stream GetStreamCore();

        /// <summary>
        /// Copies the whole part stream into memory and disposes it, so each call reads the full
        /// part again.
        /// </summary>
        public byte[] ToArray()
        {
            using (var stream = new MemoryStream())
            {
                using (var partStream = this.GetStream())
                {
                    StreamHelper.CopyStream(partStream, stream);

                    return stream.ToArray();
                }
            }
        }

        public override string ToString()
        {
            return string.Format(null, "Name = {0}, ContentType = {1}, IsCompressed = {2}", this.Name, this.ContentType, this.IsCompressed);
        }
    }
}
