/*
 * Base for writing a package. Part writers pass through a queue, so a writer that requests another
 * part while it is writing does not nest writes: the request waits until the current writer
 * finishes. GetPart turns preserved parts back into new parts of the package, recursively with
 * their relationships. WritePreservedParts then writes their content. Disposing the writer
 * disposes the package.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Packaging.Preservation;

namespace RalsaLin.Packaging
{
    internal abstract class PackageWriter : IDisposable
    {
        IDictionary<PreservedPart, Part> preservedParts;
        readonly Queue<PartWriter> partWriterQueue = new Queue<PartWriter>();
        
        public Package Package { get; }

        internal PackageWriter(Package package)
        {
            this.Package = package;
        }

        public abstract void Write();

        /// <summary>
        /// Only the outermost call drains the queue. Peek leaves the running writer queued during
        /// Write, so a nested call sees a count of 2 and only enqueues. For example, if A's Write
        /// calls WritePart(B), then B runs right after A returns.
        /// </summary>
        internal void WritePart(PartWriter partWriter)
        {
            partWriterQueue.Enqueue(partWriter);
            if (partWriterQueue.Count == 1)
            {
                while (partWriterQueue.Count > 0)
                {
                    partWriterQueue.Peek().Write();
                    partWriterQueue.Dequeue();
                }
            }
        }

        /// <summary>
        /// The new part is recorded before its relationships are followed, so cycles resolve to the
        /// same part. Passing updateName as true means a numbered hint gets the next free number.
        /// An unnumbered hint returns the existing part of that name if there is one.
        /// </summary>
        public Part GetPart(PreservedPart preservedPart)
        {
            if (preservedParts == null)
            {
                preservedParts = new Dictionary<PreservedPart, Part>();
            }
            if (preservedPart == null)
            {
                return null;
            }
            Part part;
            if (!preservedParts.TryGetValue(preservedPart, out part))
            {
                preservedParts.Add(
                    preservedPart,
                    part = this.Package.Parts.Add(
                        preservedPart.NameHint,
                        preservedPart.ContentType,
                        preservedPart.ShouldCompress,
                        true,
                        ForceNumbering(preservedPart)));
                if (preservedPart.Relationships != null)
                {
                    foreach (PreservedRelationship rel in preservedPart.Relationships)
                    {
                        if (rel.IsTargetModeExternal)
                        {
                            part.Relationships.Add(rel.Id, rel.RelationshipType, rel.TargetLink);
                        }
                        else
                        {
                            part.Relationships.Add(rel.Id, rel.RelationshipType, GetPart(rel.TargetPart));
                        }
                    }
                }
            }
            return part;
        }
        protected void WritePreservedParts()
        {
            if (preservedParts != null)
            {
                foreach (KeyValuePair<PreservedPart, Part> pair in preservedParts)
                {
                    WritePart(new PreservedPartWriter(pair.Value, pair.Key));
                }
            }
        }

        /// <summary>
        /// Returns false by default. A subclass can return true so that even an unnumbered hint
        /// such as "/a.xml" is given a number.
        /// </summary>
        internal virtual bool ForceNumbering(PreservedPart preservedPart) => false;

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
                this.Package.Dispose();
        }

        public void Dispose() => Dispose(true);
    }
}
