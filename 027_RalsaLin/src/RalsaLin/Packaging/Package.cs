/*
 * Base class for a package, which is the "/" root of a tree of parts. Parts and relationships are
 * created lazily on first access. For a read-only package they are loaded from storage through
 * GetPartsCore and GetRelationshipsCore. A writable package starts with empty collections that
 * callers fill in. Subclasses supply storage access and part creation through CreatePartCore, and
 * Dispose runs the virtual cleanup once.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System;
using RalsaLin.Xml;

namespace RalsaLin.Packaging
{
    internal abstract class Package : PackageOrPart, IDisposable
    {
        protected Package(bool isReadOnly, string displayName)
        {
            this.IsReadOnly = isReadOnly;
            this.displayName = displayName;
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public sealed override string Name => "/";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public sealed override string DisplayName => displayName;
        public bool IsReadOnly { get; }
        /// <summary>
        /// The collection is built on first access and cached, so the storage enumeration in
        /// GetPartsCore runs at most once per package.
        /// </summary>
        public PartCollection Parts
        {
            get
            {
                if (parts == null)
                {
                    parts = CreateParts();
                }
                return parts;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly string displayName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PartCollection parts;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool isDisposed;
        protected abstract IEnumerable<Part> GetPartsCore();

        internal abstract Part CreatePartCore(string partName, string contentType, bool compressed);
        protected abstract RelationshipCollection GetRelationshipsCore(PackageOrPart packageOrPart);
        protected sealed override Package PackageCore => this;
        PartCollection CreateParts()
        {
            PartCollection parts = new PartCollection(this);
            // Only a read-only package loads existing parts. A writable package starts empty and
            // gains parts through PartCollection.Add, which calls CreatePartCore.
            if (IsReadOnly)
            {
                foreach (Part part in GetPartsCore())
                {
                    parts.AddCore(part);
                }
            }
            return parts;
        }

        /// <summary>
        /// A read-only package reads the relationships stored for the given package or part. A
        /// writable one gets a fresh empty collection that callers add to.
        /// </summary>
        internal RelationshipCollection CreateRelationships(PackageOrPart packageOrPart) => (this.IsReadOnly) ? this.GetRelationshipsCore(packageOrPart) : new RelationshipCollection(packageOrPart);

        /// <summary>
        /// The isDisposed flag makes repeated Dispose calls run the cleanup only once. The flag is
        /// set after cleanup, so it stays false if Dispose(true) throws.
        /// </summary>
        public void Dispose()
        {
            if (!isDisposed)
            {
                Dispose(true);
                isDisposed = true;
            }
        }
        protected virtual void Dispose(bool disposing)
        {
        }

        /// <summary>
        /// Yields the package first and then each part in collection order. Reading Parts here may
        /// trigger the lazy load of the parts.
        /// </summary>
        internal IEnumerable<PackageOrPart> GetSelfAndParts()
        {
            yield return this;
            foreach (Part part in this.Parts)
            {
                yield return part;
            }
        }
        public override string ToString() => string.Format(CultureInfo.InvariantCulture, "DisplayName = {0}, IsReadOnly = {1}", this.DisplayName, this.IsReadOnly);
    }
}
