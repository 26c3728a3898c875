namespace RalsaLin.Office.Document.OpenXml
{
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using External.Xml;
    using RalsaLin.Office.Document.OpenXml.Packaging;

    // Read Context is how the settings and commonly used variables are stored during read.
    internal sealed class ReadContext
    {
        public PackageReader PackageReader { get; private set; }

        public DocxLoadOptions LoadOptions { get; private set; }

        public DocumentModel Document { get; private set; }

        public IDictionary<string, bool> SupportedParts { get; private set; }

        public NumberingDefinitionsIn NumberingDefinitions { get; set; }

        public StyleDefinitionsIn StyleDefinitions { get; set; }

        public IDictionary<string, PictureData> PicturePaths { get; private set; }

        public IDictionary<string, string> VmlShapeTypes { get; private set; }

        // Word allows for bookmarkStart tags with the same bookmark id, so we need a dictionary instead of List so we can check if we've
        // created the bookmarkEnd yet
        public IDictionary<int, string> BookmarkIdToName { get; private set; }

        public bool EvenAndOddHeaders { get; set; }

        public ThemeFonts ThemeFonts { get; set; }

        /// <summary>
        /// The page size in the load options must have a value, because Value is read directly.
        /// Every collection starts empty and EvenAndOddHeaders starts false.
        /// </summary>
        public ReadContext(PackageReader packageReader, DocxLoadOptions loadOptions)
        {
            PackageReader = packageReader;
            LoadOptions = loadOptions;
            Document = new DocumentModel(loadOptions.PageSize.Value);
            SupportedParts = new Dictionary<string, bool>();
            NumberingDefinitions = new NumberingDefinitionsIn();
            StyleDefinitions = new StyleDefinitionsIn();
            PicturePaths = new Dictionary<string, PictureData>();
            VmlShapeTypes = new Dictionary<string, string>();
            BookmarkIdToName = new Dictionary<int, string>();
            EvenAndOddHeaders = false;
        }

        // Preserved parts can include images or objects that we can't support, so make sure that the parts they reference are
        // marked as unsupported.
        public void UnsupportPreservedRelationships(string preservedXml, IDictionary<string, Relationship> rels)
        {
            Debug.Assert(preservedXml != null, "preservedXml should not be null.");
            Debug.Assert(rels != null, "rels should not be null");

            // Each relationship id is looked for as a quoted string anywhere in the preserved XML.
            // For example, a key of rId5 matches any text containing "rId5" with the quotes,
            // whatever attribute holds it.
            foreach (var rel in rels)
            {
                if (preservedXml.Contains("\"" + rel.Key + "\""))
                {
                    // Setting false overwrites an earlier true, so a part that was read and marked
                    // supported is still excluded once preserved XML refers to it.
                    SupportedParts[RelativeDocumentRelsToAbsolute(rel.Value.Target)] = false;
                }
            }
        }

        public static string RelativeDocumentRelsToAbsolute(string target)
        {
            Debug.Assert(target != null, "target should not be null.");

            // Targets in the document relationships are relative to the folder of the main document part.
            if (target.StartsWith("/", System.StringComparison.Ordinal))
            {
                return target.Substring(1);
            }

            return "word/" + target;
        }

        // Returns null if the data couldn't be understood
        public Picture ReadPictureStream(string rid, IDictionary<string, Relationship> rels)
        {
            Debug.Assert(rid != null, "rid should not be null");
            Debug.Assert(rels != null, "rels should not be null");

            Relationship relationship;
            if (!rels.TryGetValue(rid, out relationship))
            {
                return null;
            }

            var fullPath = RelativeDocumentRelsToAbsolute(relationship.Target);
            PictureData pictureData;
            // Picture data is cached by absolute path. An image referenced several times is read
            // once, and every Picture made for that path shares the same PictureData.
            if (!PicturePaths.TryGetValue(fullPath, out pictureData))
            {
                // If the part is missing the reader is never called, pictureData stays null and
                // the method returns null. If the part exists, it is marked supported even when
                // PictureData.Read returns null.
                ReadStreamAndMarkAsSupported(fullPath, stream => pictureData = PictureData.Read(stream, fullPath));
                if (pictureData == null)
                {
                    return null;
                }

                // Only data that was read successfully is cached, so a failed path is tried again
                // on the next reference.
                PicturePaths[fullPath] = pictureData;
            }

            return new Picture(pictureData);
        }

        public void ReadRels(string fileName, IDictionary<string, Relationship> rels)
        {
            Debug.Assert(fileName != null, "fileName should not be null");
            Debug.Assert(rels != null, "rels should not be null");

            // "word/document.xml" gives "word/_rels/document.xml.rels". A name without a slash has
            // separator -1 and gives "_rels/name.rels".
            var separator = fileName.LastIndexOf('/');
            var relsPath = fileName.Substring(0, separator + 1) + "_rels/" + fileName.Substring(separator + 1) + ".rels";

            // If the file doesn't exist, don't do anything, and just say there are no rels.
            ReadStreamAndMarkAsSupported(relsPath, stream =>
            {
                var xDocument = XDocument.Load(stream,
                    new XLoadOptions(XmlNamespaceResolution.Automatic));
                // A later relationship with the same Id overwrites an earlier one. An attribute
                // that is missing is stored as null.
                xDocument.Root.Elements(RelationshipType.Relationship).ToList().ForEach(relationshipElement =>
                    rels[(string)relationshipElement.Attribute("Id")] = new Relationship(
                        (string)relationshipElement.Attribute("Type"),
                        (string)relationshipElement.Attribute("Target"),
                        (string)relationshipElement.Attribute("TargetMode")));
            });
        }

        // Returns whether or not it was able to get the stream and actually call the reader.
        public bool ReadStreamAndMarkAsSupported(string path, System.Action<Stream> reader)
        {
            Debug.Assert(path != null, "path should not be null");
            Debug.Assert(reader != null, "reader should not be null");

            // A missing part returns false and leaves SupportedParts unchanged.
            if (!PackageReader.PartExists(path))
            {
                return false;
            }

            using (var stream = PackageReader.GetPart(path).GetStream())
            {
                reader(stream);
            }

            // The part is marked only after the reader returns normally. An exception from the
            // reader leaves the entry unset.
            SupportedParts[path] = true;
            return true;
        }
    }
}
