using RalsaLin.Collections;
using RalsaLin.Cryptography.Xml;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Packaging;
using RalsaLin.Packaging.Preservation;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace RalsaLin.Document.OpenXml.Packaging
{
    /// <summary>
    /// Provides methods to interact with an Open XML document package when it is created or edited.
    /// </summary>
    internal sealed class PackageWriter : PackageBase
    {
        /// <summary>
        /// Backs the read-only Parts view, so parts added later stay visible through Parts.
        /// </summary>
        private readonly IDictionary<string, string> partsInternal = new Dictionary<string, string>();

        public PackageWriter(Stream stream, ICollection<XmlSignatureProperties> xmlSignaturePropertiesCollection)
            : this(stream, new ZipPackage(new ZipArchive(false, stream), false, null, xmlSignaturePropertiesCollection))
        { }

        private PackageWriter(Stream stream, ZipPackage package)
            : base(package)
        {
            this.Stream = stream;
            // The view wraps the live dictionary, not a copy.
            this.Parts = new ReadOnlyDictionary<string, string>(partsInternal);
        }

        public Stream Stream { get; }

        /// <summary>
        /// Creates a new part at the specified path with the specified content type.
        /// </summary>
        /// <param name="path">The relative part path - should begin with a forward slash.</param>
        /// <param name="contentType">The content type of the new part.</param>
        /// <param name="actionOnPart">The action to perform on the new part's stream.</param>
        /// <param name="compress">Indicates whether the content within the new part should be compressed.</param>
        /// <returns>The newly created part.</returns>
        public Part CreatePart(string path, string contentType, Action<Stream> actionOnPart, bool compress = true)
        {
            return CreatePart(path, contentType, relationshipType: null, relationshipId: null, actionOnPart, compress);
        }

        /// <summary>
        /// Creates a new empty part at the specified path with the specified content type; its content
        /// and relationships are added through the returned part.
        /// </summary>
        public Part CreatePart(string path, string contentType)
        {
            return CreatePart(path, contentType, relationshipType: null, relationshipId: null, null, true);
        }

        /// <summary>
        /// Creates a new part at the specified path with the specified content type, and adds a relationship to the document.
        /// </summary>
        /// <param name="path">The relative part path - should begin with a forward slash.</param>
        /// <param name="contentType">The content type of the new part.</param>
        /// <param name="relationshipType">The type of the relationship to the new part.</param>
        /// <param name="relationshipId">The ID of the relationship to the new part.</param>
        /// <param name="actionOnPart">The action to perform on the new part's stream.</param>
        /// <param name="compress">Indicates whether the content within the new part should be compressed.</param>
        /// <returns>The newly created part.</returns>
        public Part CreatePart(string path, string contentType, string relationshipType, string relationshipId, Action<Stream> actionOnPart, bool compress = true)
        {
            // The part is registered before its content is written, so a failing action still
            // leaves the part in the package.
            Part part = this.Package.CreatePartCore(path, contentType, compress);
            Package.Parts.AddCore(part);
            // Add throws on a path already created by this writer.
            this.partsInternal.Add(path, contentType);

            if (actionOnPart != null)
            {
                using (Stream stream = part.GetStream())
                {
                    actionOnPart(stream);
                }
            }

            // A package relationship is added only when both type and ID are non-empty; otherwise
            // the part has no relationship.
            if (!string.IsNullOrEmpty(relationshipType) && !string.IsNullOrEmpty(relationshipId))
            {
                this.Package.Relationships.Add(relationshipId, relationshipType, part);
            }

            return part;
        }

        public void AddDigitalSignatureRelationship()
        {
            // Adds the origin relationship at most once per package.
            if (!Package.Relationships.Any(relationship => relationship.RelationshipType == PackageInfo.DigitalSignatureOrigin.RelationshipType))
            {
                Package.Relationships.Add(
                    null,
                    PackageInfo.DigitalSignatureOrigin.RelationshipType,
                    "/_xmlsignatures/origin.sigs",
                    false);
            }
        }

        public bool TargetExists(Relationship relationship, string sourceName, DocumentPreservationData preservationData)
        {
            // Turns a ".rels" name into the source part path so relative targets resolve against
            // the right folder.
            sourceName = sourceName.Replace("_rels/", "");

            // External targets are not checked and always count as present.
            if (relationship.IsExternal)
                return true;

            var targetedPart = PartNameHelper.ResolvePartName(sourceName, relationship.Target);

            // A target also counts as present when it matches the name hint of a preserved part
            // that will be written back.
            return Package.Parts.Contains(targetedPart) || (preservationData != null && preservationData.PreservedParts.Any(part => part.NameHint == targetedPart));
        }
    }
}
