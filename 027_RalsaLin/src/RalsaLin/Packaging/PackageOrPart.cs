/*
 * Shared base for a package and its parts. It gives each one a name and a relationships collection
 * that is created lazily through the owning package's CreateRelationships.
 */
using System.Diagnostics;

namespace RalsaLin.Packaging
{
    internal abstract class PackageOrPart
    {
        internal PackageOrPart() { }
        public abstract string Name { get; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract string DisplayName { get; }

        public RelationshipCollection Relationships
        {
            get
            {
                if (relationships == null)
                {
                    relationships = PackageCore.CreateRelationships(this);
                }
                return relationships;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasRelationships
        {
            get
            {
                // On a writable package, the check avoids creating an empty collection just to
                // count it. On a read-only package, reading Relationships loads the stored
                // relationships first.
                return
                    (!this.Package.IsReadOnly) ?
                    (relationships != null && relationships.Count > 0) : this.Relationships.Count > 0;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract Package PackageCore { get; }
        public Package Package => PackageCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private RelationshipCollection relationships;
    }
}
