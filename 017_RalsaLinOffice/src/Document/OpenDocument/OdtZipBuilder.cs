/*
 * Backs an ODF package with a zip archive, opened either for reading or for writing. In read mode
 * every entry name is recorded in Parts with a leading slash and a null content type. In write
 * mode each created part is a memory stream handed to the zip writer under the part path, so
 * callers write the part's bytes into that stream. Part paths carry a leading slash that zip entry
 * names lack, which TryGetPart strips.
 */
using System;
using System.IO;
using RalsaLin.Office.OpenXml.IO.Packaging;

namespace RalsaLin.Office.Document.OpenDocument
{
    internal sealed class OdtZipBuilder : OdtPackageBuilderBase
    {
        private External.Zip.ZipReader zipReader;
        private External.Zip.ZipWriter zipWriter;

        public OdtZipBuilder(Stream stream, FileAccess access)
        {
            if (access == FileAccess.Read)
            {
                zipReader = External.Zip.ZipFactory.OpenArchive(stream);
                GetAllParts();
            }
            else if (access == FileAccess.Write)
            {
                zipWriter = External.Zip.ZipFactory.CreateArchive(stream);
            }
            else
            {
                // Only plain Read or Write is handled; ReadWrite and any other value throw.
                throw new NotImplementedException();
            }
        }

        public override RelationshipCollection GetPartRelationships(string path)
        {
            throw new NotSupportedException();
        }

        public override bool TryGetPart(string path, out System.IO.Stream stream)
        {
            stream = zipReader.GetEntry(path.Substring(1)); //Zip does not have / at the beginning
            return stream != null;
        }

        protected override Stream CreatePartInternal(string path, string contentType)
        {
            Parts[path] = contentType;
            return CreateStream(path);
        }

        protected override void DisposeInternal()
        {
            // Each field is set to null after disposal, so a second call disposes nothing.
            if (zipReader != null) { zipReader.Dispose(); zipReader = null; }
            if (zipWriter != null) { zipWriter.Dispose(); zipWriter = null; }
        }

        private Stream CreateStream(string path)
        {
            var memory = new MemoryStream();
            // The flag is false only for /mimetype, the entry that ODF packaging requires to be
            // stored uncompressed.
            zipWriter.AddEntry(path, memory, path != "/mimetype");
            return memory;
        }

        private void GetAllParts()
        {
            foreach(var entry in zipReader.Entries)
            {
                Parts.Add("/" + entry, null);
            }
        }
    }
}
