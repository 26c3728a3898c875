/*
 * Shared base of packages and parts that gives each one a relationship collection, created lazily
 * and obtained from its owning package.
 */
namespace RalsaLin.Office.Packaging
{
    using System.Diagnostics;

    abstract class PackageOrPart
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        RelationshipCollection relationships;

        internal PackageOrPart()
        {
        }

        public abstract string Name { get; }

        public RelationshipCollection Relationships
        {
            get
            {
                // Delegates to Package.CreateRelationships, which loads stored relationships for
                // read-only packages or creates an empty collection for writable ones.
                if (this.relationships == null)
                {
                    this.relationships = this.PackageCore.CreateRelationships(this);
                }

                return this.relationships;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract string DisplayName { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract Package PackageCore { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasRelationships
        {
            get
            {
                // For a read-only package this forces the relationships to load. For a writable
                // one it checks only the backing field, so asking does not create an empty
                // collection.
                return this.Package.IsReadOnly ? this.Relationships.Count > 0 : (this.relationships != null && this.relationships.Count > 0);
            }
        }

        public Package Package
        {
            get
            {
                return this.PackageCore;
            }
        }
    }
}
