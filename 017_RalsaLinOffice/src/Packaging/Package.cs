/*
 * Base for a package, the root "/" of a tree of parts, which creates its part and relationship
 * collections lazily on first access. Read-only packages fill those collections from the derived
 * GetPartsCore and GetRelationshipsCore, while writable packages start with empty ones that
 * callers add to. New parts come from the derived CreatePartCore, and the public Dispose runs the
 * virtual Dispose(bool) only once.
 */
namespace RalsaLin.Office.Packaging
{
    using System.Collections.Generic;
    using System.Diagnostics;

    abstract class Package : PackageOrPart, System.IDisposable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly string displayName;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PartCollection parts;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool isDisposed;

        public bool IsReadOnly
        {
            get;
            private set;
        }

        protected Package(bool isReadOnly, string displayName)
        {
            this.IsReadOnly = isReadOnly;

            this.displayName = displayName;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public sealed override string Name
        {
            get
            {
                return "/";
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public sealed override string DisplayName
        {
            get
            {
                return this.displayName;
            }
        }

        public PartCollection Parts
        {
            get
            {
                // Created on first access and cached, so later reads return the same collection.
                if (this.parts == null)
                {
                    this.parts = this.CreateParts();
                }

                return this.parts;
            }
        }

        protected abstract IEnumerable<Part> GetPartsCore();

        internal abstract Part CreatePartCore(string partName, string contentType, bool compressed);

        protected sealed override Package PackageCore
        {
            get
            {
                return this;
            }
        }

        protected abstract RelationshipCollection GetRelationshipsCore(PackageOrPart packageOrPart);

        /// <summary>
        /// Only a read-only package loads its existing parts; a writable one starts with an empty
        /// collection.
        /// </summary>
        PartCollection CreateParts()
        {
            var parts = new PartCollection(this);

            if (this.IsReadOnly)
            {
                foreach (var part in this.GetPartsCore())
                {
                    parts.AddCore(part);
                }
            }

            return parts;
        }

        /// <summary>
        /// Called by PackageOrPart.Relationships for the package and for each part: read-only
        /// packages load stored relationships, and writable ones get a new empty collection.
        /// </summary>
        internal RelationshipCollection CreateRelationships(PackageOrPart packageOrPart)
        {
            if (this.IsReadOnly)
            {
                return this.GetRelationshipsCore(packageOrPart);
            }

            return new RelationshipCollection(packageOrPart);
        }

        public void Dispose()
        {
            // The flag makes repeated calls do nothing, so a reader or writer and its caller can
            // both dispose the same package.
            if (!this.isDisposed)
            {
                this.Dispose(true);

                this.isDisposed = true;
            }
        }

        protected virtual void Dispose(bool disposing)
        {
        }

        /// <summary>
        /// Yields the package before its parts; enumerating it forces the Parts collection to be
        /// created.
        /// </summary>
        internal IEnumerable<PackageOrPart> GetSelfAndParts()
        {
            yield return this;

            foreach (var part in this.Parts)
            {
                yield return part;
            }
        }

        public override string ToString()
        {
            return string.Format(null, "DisplayName = {0}, IsReadOnly = {1}", this.DisplayName, this.IsReadOnly);
        }
    }
}
