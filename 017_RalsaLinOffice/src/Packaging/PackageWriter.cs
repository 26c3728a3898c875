/*
 * Base for package writers that run PartWriter instances one at a time and turn PreservedPart
 * copies back into parts of the package being written. GetPart creates and links the part for each
 * preserved copy, and WritePreservedParts then writes every mapped copy. Disposing the writer
 * disposes the package.
 */
namespace RalsaLin.Office.Packaging
{
    using System.Collections.Generic;
    using RalsaLin.Office.Packaging.Preservation;

    abstract class PackageWriter : System.IDisposable
    {
        /// <summary>
        /// Holds writers that have not finished; the head of the queue is the one currently
        /// writing.
        /// </summary>
        readonly Queue<PartWriter> partWriterQueue = new Queue<PartWriter>();

        IDictionary<PreservedPart, Part> preservedParts;

        public abstract void Write();

        public Package Package
        {
            get;
            private set;
        }

        internal PackageWriter(Package package)
        {
            this.Package = package;
        }

        internal void WritePart(PartWriter partWriter)
        {
            this.partWriterQueue.Enqueue(partWriter);

            // Only the call that finds the queue empty starts the loop, and a WritePart call made
            // while another part is writing just enqueues. E.g. if writing A requests B, B waits
            // until A is done and is then written by the outer loop.
            if (this.partWriterQueue.Count == 1)
            {
                while (this.partWriterQueue.Count > 0)
                {
                    this.partWriterQueue.Peek().Write();

                    // Dequeuing after Write rather than before keeps Count above zero during
                    // Write, so nested calls do not start a second loop.
                    this.partWriterQueue.Dequeue();
                }
            }
        }

        public Part GetPart(PreservedPart preservedPart)
        {
            if (this.preservedParts == null)
            {
                this.preservedParts = new Dictionary<PreservedPart, Part>();
            }

            if (preservedPart == null)
            {
                return null;
            }

            Part part;

            // The new part is stored in the map before its relationships are added, so cycles
            // among preserved parts end at the existing entry.
            if (!this.preservedParts.TryGetValue(preservedPart, out part))
            {
                // Because updateName is true, numbered hints get fresh numbers, and an unnumbered
                // hint that already exists returns that existing part.
                this.preservedParts.Add(preservedPart, part = this.Package.Parts.Add(
                    
                    preservedPart.NameHint,

                    preservedPart.ContentType,

                    preservedPart.ShouldCompress,

                    true,

                    this.ForceNumbering(preservedPart)));

                if (preservedPart.Relationships != null)
                {
                    foreach (var preservedRelationship in preservedPart.Relationships)
                    {
                        if (preservedRelationship.IsTargetModeExternal)
                        {
                            // Relationship Ids are kept exactly as they were in the preserved
                            // copy.
                            part.Relationships.Add(

                                preservedRelationship.Id,

                                preservedRelationship.RelationshipType,

                                preservedRelationship.TargetLink);
                        }
                        else
                        {
                            part.Relationships.Add(

                                preservedRelationship.Id,

                                preservedRelationship.RelationshipType,

                                this.GetPart(preservedRelationship.TargetPart));
                        }
                    }
                }
            }

            return part;
        }

        protected void WritePreservedParts()
        {
            if (this.preservedParts != null)
            {
                foreach (var preservedPart in this.preservedParts)
                {
                    this.WritePart(new PreservedPartWriter(preservedPart.Value, preservedPart.Key));
                }
            }
        }

        internal virtual bool ForceNumbering(PreservedPart preservedPart)
        {
            return false;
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
