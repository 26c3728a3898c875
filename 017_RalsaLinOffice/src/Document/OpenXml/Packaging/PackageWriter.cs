/*
 * Creates a writable package over a stream, passing signature properties to the package, and adds
 * parts and relationships to it. CreatePart creates and registers a part and records its path and
 * content type in partsInternal, which Parts is built over. It also fills the part's content
 * through a callback and can add a package-level relationship to it. TargetExists checks whether a
 * relationship points at a created part or one held in preservation data.
 */
using RalsaLin.Office.Collections;
using RalsaLin.Office.Cryptography.Xml;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Packaging;
using RalsaLin.Office.Packaging.Preservation;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace RalsaLin.Office.Document.OpenXml.Packaging
{
    internal sealed class PackageWriter : PackageBase
    {
        public PackageWriter(Stream stream, ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection)
            : this(stream, new ZipPackage(new ZipArchive(false, stream), makeReadOnly: false, contentType: null, xmlSignaturePropertiesCollection: xmlSignaturePropertiesCollection))
        {
        }

        private PackageWriter(Stream stream, ZipPackage package) : base(package)
        {
            this.Stream = stream;
            this.Parts = new ReadOnlyDictionary<string, string>(partsInternal);
        }

        public Stream Stream { get; }

        private readonly IDictionary<string, string> partsInternal = new Dictionary<string, string>();

        public RalsaLin.Office.Packaging.Part CreatePart(string path, string contentType, Action<Stream> actionOnPart, bool compress = true)
        {
            return CreatePart(path, contentType, null, null, actionOnPart, compress);
        }

        public RalsaLin.Office.Packaging.Part CreatePart(
            string path,
            string contentType,
            string relationshipType,
            string relationshipId,
            Action<Stream> actionOnPart,
            bool compress = true)
        {
            var part = Package.CreatePartCore(path, contentType, compress);
            Package.Parts.AddCore(part);

            partsInternal.Add(path, contentType);

            if (actionOnPart != null)
            {
                // The callback writes the content and the stream is disposed before any
                // relationship is added; a null callback leaves the part empty.
                using (var stream = part.GetStream())
                {
                    actionOnPart(stream);
                }
            }

            // A package-level relationship is added only when both type and id are given;
            // otherwise the part is created without one.
            if (!string.IsNullOrEmpty(relationshipType) && !string.IsNullOrEmpty(relationshipId))
            {
                Package.Relationships.Add(relationshipId, relationshipType, part);
            }

            return part;
        }

        public void AddDigitalSignatureRelationship()
        {
            // Adds the origin relationship at most once, so repeated calls leave a single
            // relationship targeting "/_xmlsignatures/origin.sigs".
            if (!Package.Relationships.Any(relationship => relationship.RelationshipType == PackageInfo.DigitalSignatureOrigin.RelationshipType))
            {
                Package.Relationships.Add(null, PackageInfo.DigitalSignatureOrigin.RelationshipType, "/_xmlsignatures/origin.sigs", false);
            }
        }

        public bool TargetExists(Relationship relationship, string sourceName, DocumentPreservationData preservationData)
        {
            // If we don't strip the _rels folder, it breaks resolving the part name, resulting in missing relationships in our output.
            sourceName = sourceName.Replace("_rels/", "");

            if (relationship.IsExternal)
            {
                // External targets are not looked up in the package and always count as existing.
                return true;
            }

            string targetedPart = PartNameHelper.ResolvePartName(sourceName, relationship.Target);

            // A target counts as present when the package already has the part or a preserved part
            // carries that name as its name hint; null preservation data checks only the package.
            return Package.Parts.Contains(targetedPart) || (preservationData != null && preservationData.PreservedParts.Any(part => part.NameHint == targetedPart));
        }
    }
}
