/*
 * Lists the parts stored in a zip archive. It first parses the content-types entry into a lookup
 * table. It then walks every zip entry and yields a ZipPart for each entry that has a valid part
 * name and a content type it can resolve. The content-types entry itself and entries ending in
 * ".piece" are skipped.
 */
using System.Collections.Generic;
using System.Xml;
using RalsaLin.Xml;

namespace RalsaLin.Packaging
{
    internal class FullZipPackage : ZipPackage
    {
        public FullZipPackage(IZipArchive zipArchive, bool isReadOnly, string displayName)
            : base(zipArchive, isReadOnly, displayName)
        {
        }

        protected override IEnumerable<Part> GetPartsCore()
        {
            PartContentTypeCollection contentTypes;

            IZipArchiveEntry Types = zipArchive.GetEntry(PackageInfo.ContentTypes.NameHint);

            contentTypes = new PartContentTypeCollection();
            XNode.Read(Types.Open(), contentTypes.Read, new XmlReaderSettings { NameTable = contentTypesNameTable }, null);

            foreach (IZipArchiveEntry entry in zipArchive.Entries)
            {
                string fullName = entry.FullName;

                if (fullName == PackageInfo.ContentTypes.NameHint)
                    continue;
                if (fullName.EndsWith(".piece"))
                    continue;

                string name = ConvertZipEntryNameToPartName(fullName);

                if (!PartNameHelper.IsValid(name))
                    continue;

                string contentType = contentTypes[name];

                if (contentType == null)
                    continue;

                // A part is flagged as compressed when its stored size is smaller than its
                // uncompressed size. For example, 120 stored bytes for 400 bytes of content gives
                // true, and equal sizes give false.
                yield return new ZipPart(this, entry, name, contentType, entry.CompressedLength < entry.Length);
            }
        }
    }
}
