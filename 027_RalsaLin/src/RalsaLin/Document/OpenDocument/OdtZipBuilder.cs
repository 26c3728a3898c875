/*
 * Reads or writes an OpenDocument package as a zip archive, depending on the access mode. Reading
 * opens the archive and registers each entry as a part under a leading slash. Writing records each
 * part's content type and gives the zip writer a new memory stream, which is returned for the
 * caller to fill.
 */
using System;
using System.IO;
using External.Zip;

namespace RalsaLin.Document.OpenDocument
{
    internal sealed class OdtZipBuilder : OdtPackageBuilderBase
    {
        private ZipReader zipReader;
        private ZipWriter zipWriter;

        public OdtZipBuilder(Stream stream, FileAccess access)
        {
            if (access == FileAccess.Read)
            {
                this.zipReader = ZipFactory.OpenArchive(stream);
                this.GetAllParts();
            }
            else if (access == FileAccess.Write)
            {
                this.zipWriter = ZipFactory.CreateArchive(stream);
            }
            else
            {
                // Only Read or Write is accepted; any other mode, such as ReadWrite, throws.
                throw new NotImplementedException();
            }
        }

        public override RalsaLin.OpenXml.IO.Packaging.RelationshipCollection GetPartRelationships(string path)
        {
            throw new NotSupportedException();
        }

        public override bool TryGetPart(string path, out Stream stream)
        {
            // Part paths carry a leading slash that entry names lack, so the first character is
            // cut off. A path must therefore start with "/".
            stream = this.zipReader.GetEntry(path.Substring(1));
            return stream != null;
        }

        protected override Stream CreatePartInternal(string path, string contentType)
        {
            Parts[path] = contentType;
            return this.CreateStream(path);
        }

        protected override void DisposeInternal()
        {
            if (this.zipReader != null)
            {
                zipReader.Dispose();
                zipReader = null;
            }

            if (this.zipWriter != null)
            {
                // Both fields are set to null after disposal, so a second call does nothing.
                zipWriter.Dispose();
                zipWriter = null;
            }
        }

        private Stream CreateStream(string path)
        {
            var stream = new MemoryStream();
            this.zipWriter.AddEntry(path, stream, path != "/mimetype");
            return stream;
        }

        private void GetAllParts()
        {
            foreach (string path in zipReader.Entries)
            {
                Parts.Add("/" + path, null);
            }
        }
    }
}
