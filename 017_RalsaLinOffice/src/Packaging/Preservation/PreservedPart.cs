/*
 * Holds the raw bytes and the relationships of a package part that is carried through unchanged.
 * Relationships are collected with AddRelationship, and then Write stores the bytes and freezes
 * the relationship list as read-only, so relationships belong before the data. Clone copies a part
 * and, when given a predicate, deep-clones the selected relationships together with their target
 * parts.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Packaging.Preservation
{
    internal sealed class PreservedPart : ICloneable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IList<PreservedRelationship> relationships;

        public string NameHint { get; }
        public string ContentType { get; }
        public bool ShouldCompress { get; }

        public byte[] Data { get; private set; }

        public PreservedPart(string nameHint, string contentType, bool shouldCompress)
        {
            this.NameHint = nameHint;
            this.ContentType = contentType;
            this.ShouldCompress = shouldCompress;
        }

        public IEnumerable<PreservedRelationship> Relationships
        {
            get { return this.relationships; }
        }

        public void Write(Stream stream)
        {
            this.Write(stream.ToArray());
        }

        public void Write(byte[] data)
        {
            this.Data = data;
            // After wrapping, any later AddRelationship throws NotSupportedException, because the
            // add goes through IList on a ReadOnlyCollection. When no relationships were added the
            // field stays null, and a later add still succeeds.
            if (this.relationships != null)
            {
                this.relationships = new ReadOnlyCollection<PreservedRelationship>(this.relationships);
            }
        }

        public void AddRelationship(PreservedRelationship relationship)
        {
            if (this.relationships == null)
            {
                this.relationships = new List<PreservedRelationship>();
            }

            this.relationships.Add(relationship);
        }

        object ICloneable.Clone()
        {
            return this.Clone(null);
        }

        public PreservedPart Clone(Predicate<PreservedRelationship> predicate)
        {
            var clone = new PreservedPart(this.NameHint, this.ContentType, this.ShouldCompress);
            // The byte array is shared with the original, not copied.
            clone.Data = this.Data;
            if (this.relationships != null)
            {
                // Without a predicate the new list holds the same relationship objects. With one,
                // each matching relationship is cloned along with its target part, and the rest
                // are reused. In both cases the clone's list is a mutable List, even when the
                // source list was frozen.
                clone.relationships =
                    predicate == null
                    ? new List<PreservedRelationship>(this.relationships)
                    : this.relationships.Select(r => predicate(r) ? r.Clone(predicate) : r).ToList();
            }

            return clone;
        }
    }
}
