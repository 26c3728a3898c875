/*
 * Base for package readers that can keep a PreservedPart copy of the parts they read, so those
 * parts can be written back later. GetPreservedPart maps each Part to one PreservedPart and
 * follows its relationships. ReadPreservedParts then loads the data of copies that still have
 * none, and disposing the reader disposes the package.
 */
namespace RalsaLin.Office.Packaging
{
    using System.Collections.Generic;
    using RalsaLin.Office.Packaging.Preservation;

    abstract class PackageReader : System.IDisposable
    {
        IDictionary<Part, PreservedPart> preservedParts;

        public abstract void Read();

        public Package Package
        {
            get;
            private set;
        }

        public bool Preserve
        {
            get;
            private set;
        }

        internal PackageReader(Package package, bool preserve)
        {
            this.Package = package;

            this.Preserve = preserve;
        }

        /// <summary>
        /// Each part is added to the map before its relationships are followed. A cycle, such as A
        /// targeting B and B targeting A, therefore ends on the existing entry instead of recursing
        /// forever.
        /// </summary>
        internal PreservedPart GetPreservedPart(Part part)
        {
            if (this.preservedParts == null)
            {
                this.preservedParts = new Dictionary<Part, PreservedPart>();
            }

            // A null part maps to null, so a relationship without a target part gets a null target
            // in its preserved copy.
            if (part == null)
            {
                return null;
            }

            PreservedPart preservedPart;

            if (!this.preservedParts.TryGetValue(part, out preservedPart))
            {
                this.preservedParts.Add(part, preservedPart = new PreservedPart(part.Name, part.ContentType, part.IsCompressed));

                if (part.HasRelationships)
                {
                    foreach (var relationship in part.Relationships)
                    {
                        // External targets keep their Target value; internal targets point to the
                        // target part's own preserved copy.
                        preservedPart.AddRelationship(new PreservedRelationship(

                            relationship.Id,

                            relationship.RelationshipType,

                            relationship.IsTargetModeExternal ? (object)relationship.Target : this.GetPreservedPart(relationship.TargetPart)));
                    }
                }
            }

            return preservedPart;
        }

        /// <summary>
        /// Builds a single relationship without storing it in the map, though its internal target
        /// part is still registered there.
        /// </summary>
        protected PreservedRelationship GetPreservedRelationship(Relationship relationship)
        {
            return new PreservedRelationship(

                relationship.Id,

                relationship.RelationshipType,

                relationship.IsTargetModeExternal ? (object)relationship.Target : this.GetPreservedPart(relationship.TargetPart));
        }

        protected void ReadPreservedParts()
        {
            if (this.preservedParts != null)
            {
                foreach (var preservedPart in this.preservedParts)
                {
                    // Parts whose data is already captured, as PartReader does when PreserveAlso
                    // is set, are skipped rather than read twice.
                    if (preservedPart.Value.Data == null)
                    {
                        new PreservedPartReader(preservedPart.Key, preservedPart.Value).Read();
                    }
                }
            }
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.Package.Dispose();
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
        }
    }
}
