/*
 * Opens a package from a stream for reading, optionally reporting progress through a tracker, and
 * indexes it once at construction. GetAllParts fills Parts with each part name and its content
 * type. It also maps each relationship type to a target part name, taking package-level
 * relationships first and then those of every part, so when a type occurs more than once the last
 * one read wins. GetPartName looks up that map, while ReadPart and ReadRelationships read straight
 * from the package.
 */
using RalsaLin.Office.Collections;
using RalsaLin.Office.Packaging;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Office.Document.OpenXml.Packaging
{
    internal sealed class PackageReader : PackageBase
    {
        public PackageReader(Stream stream)
            : base(new ZipPackage(new ZipArchive(true, stream), makeReadOnly: true, contentType: null))
        {
            GetAllParts();
        }

        public PackageReader(Stream stream, IProgressTracker progressTracker)
            : base(new ZipPackage(new ReportingZipArchive(new ZipArchive(true, stream), progressTracker), makeReadOnly: true, contentType: null))
        {
            GetAllParts();
        }

        internal PartCollection PartsInternal => Package.Parts;

        private void GetAllParts()
        {
            foreach (var relationship in Package.Relationships)
            {
                string target = relationship.Target;

                if (!Path.IsPathRooted(target))
                {
                    // Package-level targets are relative to the package root, so prefixing a slash
                    // is enough to make them absolute.
                    target = "/" + target;
                }

                allRelationships[relationship.RelationshipType] = target;
            }

            var allParts = new Dictionary<string, string>();
            foreach (var part in Package.Parts)
            {
                allParts.Add(part.Name, part.ContentType);

                if (part.HasRelationships)
                {
                    // The folder of the source part, for example "/word" for "/word/document.xml".
                    string sourceFolder = part.Name.Remove(part.Name.LastIndexOf('/'));
                    foreach (var relationship in part.Relationships)
                    {
                        string target = relationship.Target;

                        // External and already rooted targets are stored as they are.
                        if (!relationship.IsTargetModeExternal && !Path.IsPathRooted(target))
                        {
                            string folder = sourceFolder;
                            // Each leading "../" drops one folder: "../customXml/item1.xml" from
                            // "/word" leaves folder "" and target "customXml/item1.xml", giving
                            // "/customXml/item1.xml".
                            while (target.StartsWith("../", StringComparison.Ordinal) && folder.Length > 0)
                            {
                                folder = folder.Remove(folder.LastIndexOf('/'));
                                target = target.Substring(3);
                            }

                            target = folder + "/" + target;
                        }

                        allRelationships[relationship.RelationshipType] = target;
                    }
                }
            }

            this.Parts = new ReadOnlyDictionary<string, string>(allParts);
        }

        public string GetPartName(string relationshipType)
        {
            // Returns null for a relationship type that neither the package nor any part declared.
            if (!this.allRelationships.TryGetValue(relationshipType, out string partName))
            {
                return null;
            }

            return partName;
        }

        public bool ReadPart(string path, Action<Stream> reader)
        {
            // The reader runs only when the part exists, and the stream is disposed once it
            // returns; false means the part was not found.
            if (Package.Parts.TryGet(path, out RalsaLin.Office.Packaging.Part part))
            {
                using (var stream = part.GetStream())
                {
                    reader(stream);
                }

                return true;
            }

            return false;
        }

        public void ReadRelationships(string path, IDictionary<string, Relationship> rels)
        {
            if (Package.Parts.TryGet(path, out RalsaLin.Office.Packaging.Part part) &&
                part.HasRelationships)
            {
                foreach (var rel in part.Relationships)
                {
                    // Targets are copied as written in the part, not resolved like those in
                    // allRelationships.
                    rels.Add(rel.Id, new Relationship(rel.Target, rel.RelationshipType, rel.IsTargetModeExternal));
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Dictionary<string, string> allRelationships = new Dictionary<string, string>();
    }
}
