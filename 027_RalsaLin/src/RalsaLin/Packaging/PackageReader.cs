/*
 * Base for reading a package. Each reader keeps its own map from parts to PreservedPart copies.
 * GetPreservedPart builds these copies on demand and follows internal relationships recursively,
 * so a preserved part carries every part reachable from it. ReadPreservedParts later loads content
 * for any copy that still has no data. Disposing the reader disposes the package.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Packaging.Preservation;

namespace RalsaLin.Packaging
{
    internal abstract class PackageReader : IDisposable
    {
        IDictionary<Part, PreservedPart> preservedParts;

        public Package Package { get; }
        public bool Preserve { get; }

        internal PackageReader(Package package, bool preserve)
        {
            Package = package;
            Preserve = preserve;
        }

        /// <summary>
        /// The new copy is added to the map before its relationships are followed. In a cycle such
        /// as A to B to A, the inner call therefore finds A and returns it instead of recursing
        /// forever. A null part, such as a missing relationship target, yields null. External
        /// relationships keep their target string.
        /// </summary>
        internal PreservedPart GetPreservedPart(Part part)
        {
            if (preservedParts == null)
            {
                preservedParts = new Dictionary<Part, PreservedPart>();
            }
            if (part == null)
            {
                return null;
            }
            PreservedPart preservedPart;
            if (!preservedParts.TryGetValue(part, out preservedPart))
            {
                preservedParts.Add(part, preservedPart = new PreservedPart(part.Name, part.ContentType, part.IsCompressed));
                if (part.HasRelationships)
                {
                    foreach (Relationship rel in part.Relationships)
                    {
                        preservedPart.AddRelationship(new PreservedRelationship(
                            rel.Id,
                            rel.RelationshipType,
                            rel.IsTargetModeExternal ?
                            rel.Target :
                                (object)GetPreservedPart(rel.TargetPart)));
                    }
                }
            }
            return preservedPart;
        }
        /// <summary>
        /// Builds a preserved copy of a single relationship without recording it anywhere. Its
        /// internal target still goes through the shared map.
        /// </summary>
        protected PreservedRelationship GetPreservedRelationship(Relationship relationship) => new PreservedRelationship(
            relationship.Id,
            relationship.RelationshipType,
            relationship.IsTargetModeExternal ?
            relationship.Target :
                (object)GetPreservedPart(relationship.TargetPart));

        public abstract void Read();

        /// <summary>
        /// Only copies whose Data is still null are read here. Copies already filled, for example
        /// by a PartReader with PreserveAlso set, are left alone.
        /// </summary>
        protected void ReadPreservedParts()
        {
            if (preservedParts != null)
            {
                foreach (KeyValuePair<Part, PreservedPart> pair in preservedParts)
                {
                    if (pair.Value.Data == null)
                    {
                        new PreservedPartReader(pair.Key, pair.Value).Read();
                    }
                }
            }
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
                this.Package.Dispose();
        }

        public void Dispose() => Dispose(true);
    }
}
