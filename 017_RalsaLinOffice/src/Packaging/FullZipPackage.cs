/*
 * Builds the part list of a zip-backed package by first reading the content-types entry into a
 * PartContentTypeCollection, then turning each remaining zip entry into a ZipPart. An entry is
 * skipped when it is the content-types entry itself, ends in ".piece", maps to an invalid part
 * name, or has no content type.
 */
namespace RalsaLin.Office.Packaging
{
    using System.Collections.Generic;
    using System.Xml;
    using RalsaLin.Office.Xml;

    class FullZipPackage : ZipPackage
    {
        public FullZipPackage(IZipArchive zipArchive, bool isReadOnly, string displayName)
            : base(zipArchive, isReadOnly, displayName)
        {
        }

        protected override IEnumerable<Part> GetPartsCore()
        {
            var contentTypesEntry = this.zipArchive.GetEntry(PackageInfo.ContentTypes.NameHint);

            var partContentTypes = new PartContentTypeCollection();

            XNode.Read(contentTypesEntry.Open(), partContentTypes.Read, new XmlReaderSettings
            {
                NameTable = ZipPackage.contentTypesNameTable,
            }, (XmlParserContext)null);

            foreach (var zipEntry in this.zipArchive.Entries)
            {
                var zipEntryName = zipEntry.FullName;

                if (zipEntryName == PackageInfo.ContentTypes.NameHint || zipEntryName.EndsWith(".piece"))
                {
                    continue;
                }

                var partName = ZipPackage.ConvertZipEntryNameToPartName(zipEntryName);

                if (!PartNameHelper.IsValid(partName))
                {
                    continue;
                }

                var contentType = partContentTypes[partName];

                if (contentType == null)
                {
                    continue;
                }

                // A part counts as compressed when its stored size is smaller than its real size,
                // e.g. 400 stored bytes for 1,000 uncompressed ones.
                yield return new ZipPackage.ZipPart(this, zipEntry, partName, contentType, zipEntry.CompressedLength < zipEntry.Length);
            }
        }
    }
}
