using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Packaging;

using RalsaLin.Collections;

namespace RalsaLin.Document.OpenXml.Packaging
{
    /// <summary>
    /// Provides methods to interact with an Open XML document package.
    /// </summary>
    internal sealed class PackageReader : PackageBase
    {
        /// <summary>
        /// Maps each relationship type to one target name; a later relationship of the same type
        /// overwrites an earlier one, so only the last target seen is kept.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Dictionary<string, string> allRelationships = new Dictionary<string, string>();

        public PackageReader(Stream stream)
            : base(new ZipPackage(new ZipArchive(true, stream), true, null))
        { 
            // Parts and relationships are gathered once at construction; later changes to the
            // package are not reflected in Parts or GetPartName.
            this.GetAllParts();
        }

        public PackageReader(Stream stream, IProgressTracker progressTracker)
            : base(new ZipPackage(new RalsaLin.Packaging.ReportingZipArchive(new ZipArchive(true, stream), progressTracker), true, null))
        {
            this.GetAllParts();
        }

        internal PartCollection PartsInternal { get { return Package.Parts; } }

        /// <summary>
        /// Gets all the parts in the document, and all their child relationships.
        /// </summary>
        private void GetAllParts()
        {
            foreach (RalsaLin.Packaging.Relationship relationship in Package.Relationships)
            {
                // Package-level targets get a leading slash so they match part names, e.g.
                // "word/document.xml" becomes "/word/document.xml".
                string name = relationship.Target;
                if (!System.IO.Path.IsPathRooted(name))
                {
                    name = "/" + name;
                }

                // Package-level entries are written first, so a part relationship of the same type
                // replaces them.
                allRelationships[relationship.RelationshipType] = name;
            }

            var partsDict = new Dictionary<string, string>();
            foreach (Part part in Package.Parts)
            {
                // Add throws on a duplicate part name, so two parts with the same name make
                // construction fail.
                partsDict.Add(part.Name, part.ContentType);
                
                if (part.HasRelationships)
                {
                    // The part's folder, e.g. "/word" for "/word/document.xml", used to anchor
                    // relative targets.
                    var containsDir = part.Name.Remove(part.Name.LastIndexOf('/'));
                    foreach (RalsaLin.Packaging.Relationship relationship in part.Relationships)
                    {
                        string name = relationship.Target;
                        // External targets are URIs and stay as they are; relative internal
                        // targets are joined to the folder, each leading "../" going up one folder.
                        if (!relationship.IsTargetModeExternal && !System.IO.Path.IsPathRooted(name))
                        {
                            var folder = containsDir;
                            while (name.StartsWith("../", StringComparison.Ordinal) && folder.Length > 0)
                            {
                                folder = folder.Remove(folder.LastIndexOf('/'));
                                name = name.Substring(3);
                            }

                            name = folder + "/" + name;
                        }

                        allRelationships[relationship.RelationshipType] = name;
                    }
                }
            }

            this.Parts = new ReadOnlyDictionary<string, string>(partsDict);
        }

        /// <summary>
        /// Gets the URI denoting the target part of a relationship type
        /// </summary>
        /// <param name="relationshipType">The relationship type.</param>
        /// <returns>The part name (or absolute URI) of the target part.</returns>
        public string GetPartName(string relationshipType)
        {
            // Returns null when no relationship of this type was found, rather than throwing.
            if (!allRelationships.TryGetValue(relationshipType, out string path))
            {
                return null;
            }

            return path;
        }

        /// <summary>
        /// Reads a part in the package and returns its result.
        /// </summary>
        /// <param name="path">The relative path the part.</param>
        /// <param name="reader">The function to extract data from the part's stream.</param>
        public bool ReadPart(string path, Action<Stream> reader)
        {
            if (Package.Parts.TryGet(path, out RalsaLin.Packaging.Part part))
            {
                // The stream is disposed as soon as the reader returns, so the callback must not
                // keep it.
                using (Stream stream = part.GetStream())
                {
                    reader(stream);
                }

                return true;
            }

            return false;
        }

        /// <summary>
        /// Adds the specified part's relationships to the specified dictionary.
        /// </summary>
        public void ReadRelationships(string path, IDictionary<string, Relationship> rels)
        {
            if (Package.Parts.TryGet(path, out RalsaLin.Packaging.Part part) && part.HasRelationships)
            {
                foreach (RalsaLin.Packaging.Relationship rel in part.Relationships)
                {
                    // Add throws if rels already holds one of these relationship IDs.
                    rels.Add(rel.Id, new Relationship(rel.Target, rel.RelationshipType, rel.IsTargetModeExternal));
                }
            }
        }
    }
}
