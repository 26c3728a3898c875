/*
 * Maps a package onto a zip archive. Part names are entry names with a leading slash, and the
 * parts, their relationships and the content-types document each live in their own entry. Reading
 * goes through GetPartsCore, which takes each entry's content type from the content-types
 * document, and GetRelationshipsCore, which parses a relationships entry when one exists. Writing
 * happens at disposal: optional signing comes first, then the base class writes the parts, then
 * for writable packages the relationships entries and finally the content-types entry, and only
 * then is the archive disposed.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Xml;
using RalsaLin.Office.Cryptography.Xml;
using RalsaLin.Office.Packaging.Cryptography;
using RalsaLin.Office.Packaging.Preservation;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Packaging
{
    internal class ZipPackage : Package
    {
        /// <summary>
        /// Shared read-only name tables built from the namespace classes' All lists. They are
        /// passed as NameTable when parsing content types and relationships.
        /// </summary>
        protected static readonly XNameTable contentTypesNameTable = XNameTable.CreateReadOnly(Xml.ct.All);

        protected static readonly XNameTable relationshipsNameTable = XNameTable.CreateReadOnly(Xml.rels.All);

        protected readonly IZipArchive zipArchive;

        /// <summary>
        /// Signature properties collected for signing. When the collection is non-empty, Dispose
        /// signs the package before any other disposal step.
        /// </summary>
        private readonly ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection = new List<XmlSignatureProperties>();

        public ZipPackage(IZipArchive zipArchive, bool isReadOnly, string displayName)
            : base(isReadOnly, displayName)
        {
            this.zipArchive = zipArchive;
        }

        /// <summary>
        /// Runs lazily as an iterator, so the content-types entry is read only when enumeration
        /// starts. The archive must contain that entry, because the result of GetEntry is opened
        /// directly.
        /// </summary>
        protected override IEnumerable<Part> GetPartsCore()
        {
            var contentTypeEntry = this.zipArchive.GetEntry(PackageInfo.ContentTypes.NameHint);
            var partContentTypeCollection = new PartContentTypeCollection();
            XNode.Read(contentTypeEntry.Open(), partContentTypeCollection.Read, new XmlReaderSettings { NameTable = contentTypesNameTable });

            foreach (var zipEntry in this.zipArchive.Entries)
            {
                var zipEntryName = zipEntry.FullName;
                // The content-types entry and any entry ending in .piece are not treated as parts.
                if (zipEntryName == PackageInfo.ContentTypes.NameHint || zipEntryName.EndsWith(".piece"))
                    continue;

                // Example: the entry word/document.xml becomes the part /word/document.xml.
                var partName = ConvertZipEntryNameToPartName(zipEntryName);
                if (!PartNameHelper.IsValid(partName))
                    continue;

                var contentType = partContentTypeCollection[partName];
                // Entries with no content type are skipped. Relationships entries are skipped too,
                // because GetRelationshipsCore reads them instead.
                if (contentType == null || contentType == PackageInfo.Relationships.ContentType)
                    continue;

                // Compression is inferred from size: an entry counts as compressed when its stored
                // size is smaller than its uncompressed Length.
                yield return new ZipPart(this, zipEntry, partName, contentType, zipEntry.CompressedLength < zipEntry.Length);
            }
        }

        internal override Part CreatePartCore(string partName, string contentType, bool compressed)
        {
            // The entry name is the part name without its leading slash.
            var zipArchiveEntry = this.zipArchive.CreateEntry(ConvertPartNameToZipEntryName(partName), compressed);
            return new ZipPart(this, zipArchiveEntry, partName, contentType, compressed);
        }

        protected override RelationshipCollection GetRelationshipsCore(PackageOrPart packageOrPart)
        {
            var relationshipCollection = new RelationshipCollection(packageOrPart);

            var relationshipPartName = PartNameHelper.GetRelationshipPartName(packageOrPart.Name);
            var relationshipEntry = this.zipArchive.GetEntry(ConvertPartNameToZipEntryName(relationshipPartName));
            // When no relationships entry exists, the collection is returned empty.
            if (relationshipEntry != null)
            {
                XNode.Read(relationshipEntry.Open(), relationshipCollection.Read, new XmlReaderSettings { NameTable = relationshipsNameTable });
            }

            return relationshipCollection;
        }

        /// <summary>
        /// Writes one compressed relationships entry for the package and for each part that has
        /// relationships, and returns whether any entry was written.
        /// </summary>
        private bool WriteRelationships()
        {
            var any = false;

            foreach (var packageOrPart in this.GetSelfAndParts())
            {
                if (packageOrPart.HasRelationships)
                {
                    any = true;

                    var zipEntry = this.zipArchive.CreateEntry(ConvertPartNameToZipEntryName(PartNameHelper.GetRelationshipPartName(packageOrPart.Name)), true);
                    using (var writer = XWriter.Create(zipEntry.Open(), null))
                    {
                        packageOrPart.Relationships.Write(writer);
                    }
                }
            }

            return any;
        }

        private void WriteContentTypes(bool hasAnyRelationship)
        {
            var partContentTypeCollection = new PartContentTypeCollection();

            // The CustomXml extension default is always registered; the relationships default is
            // registered only when a relationships entry was written.
            partContentTypeCollection.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.CustomXml.Extension), PackageInfo.CustomXml.ContentType));
            if (hasAnyRelationship)
            {
                partContentTypeCollection.AddCore(new PartContentType(new PartContentTypeKey(true, PackageInfo.Relationships.Extension), PackageInfo.Relationships.ContentType));
            }

            foreach (var part in this.Parts)
            {
                // Each part is registered under its own name with its own content type.
                partContentTypeCollection.Add(part.Name, part.ContentType);
            }

            var zipEntry = this.zipArchive.CreateEntry(PackageInfo.ContentTypes.NameHint, true);
            using (var writer = XWriter.Create(zipEntry.Open(), null))
            {
                partContentTypeCollection.Write(writer);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (this.xmlSignaturePropertiesCollection.Count > 0)
            {
                // Signing needs the concrete MemoryKeepingZipArchive; with any other archive type
                // this cast throws InvalidCastException.
                PackageSigner.Sign(this, (MemoryKeepingZipArchive)this.zipArchive, this.xmlSignaturePropertiesCollection);
            }

            // Call the base and write out the parts first. The relationships can therefore be accurate at the end.
            base.Dispose(disposing);

            if (disposing)
            {
                if (!this.IsReadOnly)
                {
                    // Relationships are written before content types because WriteContentTypes
                    // needs to know whether any relationships entry exists.
                    var hasAnyRelationship = this.WriteRelationships();
                    this.WriteContentTypes(hasAnyRelationship);
                }

                // The archive is disposed last, after every entry above has been written.
                this.zipArchive.Dispose();
            }
        }

        protected static string ConvertZipEntryNameToPartName(string entryName)
        {
            return "/" + entryName;
        }

        private static string ConvertPartNameToZipEntryName(string partName)
        {
            // Example: /word/document.xml becomes word/document.xml. Exactly one leading character
            // is removed, whatever it is.
            return partName.Substring(1);
        }

        protected sealed class ZipPart : Part
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ZipPackage package;
            private readonly IZipArchiveEntry zipEntry;

            internal ZipPart(ZipPackage package, IZipArchiveEntry zipEntry, string name, string contentType, bool isCompressed)
                : base(name, contentType, isCompressed)
            {
                this.package = package;
                this.zipEntry = zipEntry;
            }

            protected override Package PackageCore
            {
                get { return this.package; }
            }

            protected override Stream GetStreamCore()
            {
                // Each call opens the zip entry again and returns that stream.
                return this.zipEntry.Open();
            }
        }
    }
}
