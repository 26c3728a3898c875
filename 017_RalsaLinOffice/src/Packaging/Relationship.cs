/*
 * Represents one relationship from a package or part to a target, given by Id, type, target string
 * and target mode. An internal target is resolved against the source's name and looked up among
 * the package's parts on demand, and the result is cached. ValueId joins the type, the resolved
 * target and the mode into one string that identifies the relationship by value.
 * RelationshipCollection uses it to key writable collections and to detect duplicate adds.
 */
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Office.Packaging
{
    internal sealed class Relationship
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PackageOrPart packageOrPart;

        /// <summary>
        /// Cached result of the TargetPart lookup. It stays null while the lookup fails, so each
        /// later read tries again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Part targetPart;

        public string Id { get; }

        public string RelationshipType { get; }

        public string Target { get; }

        public bool IsTargetModeExternal { get; }

        internal Relationship(PackageOrPart packageOrPart, string id, string relationshipType, string target, bool isTargetModeExternal)
        {
            this.packageOrPart = packageOrPart;
            this.Id = id;
            this.RelationshipType = relationshipType;
            this.Target = target;
            this.IsTargetModeExternal = isTargetModeExternal;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string DisplayName
        {
            get { return this.packageOrPart.DisplayName + " " + this.Id; }
        }

        public Package Package
        {
            get { return this.packageOrPart.Package; }
        }

        public Part SourcePart
        {
            // Null when the source is the package itself rather than a part.
            get { return this.packageOrPart as Part; }
        }

        public Part TargetPart
        {
            get
            {
                // External targets are not package parts, so no lookup is done and nothing is
                // cached.
                if (this.IsTargetModeExternal)
                {
                    return null;
                }

                if (this.targetPart == null)
                {
                    // The relative Target is resolved against the source name before the lookup,
                    // and a successful TryGet stores the part in the cache.
                    if (this.Package.Parts.TryGet(GetTargetResolved(this.packageOrPart.Name, this.Target, this.IsTargetModeExternal), out this.targetPart))
                    {
                        return this.targetPart;
                    }
                }

                return this.targetPart;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string ValueId
        {
            get { return GetValueId(this.packageOrPart.Name, this.RelationshipType, this.Target, this.IsTargetModeExternal); }
        }

        internal static string GetValueId(string sourcePackageOrPartName, string relationshipType, string target, bool isTargetModeExternal)
        {
            // Example: an external relationship of type T with target a.htm gives
            // "T|a.htm|External". An internal one carries the resolved part name in the middle and
            // ends in Internal.
            return relationshipType + '|' + GetTargetResolved(sourcePackageOrPartName, target, isTargetModeExternal) + '|' + (isTargetModeExternal ? "External" : "Internal");
        }

        private static string GetTargetResolved(string sourcePackageOrPartName, string target, bool isTargetModeExternal)
        {
            // External targets are kept verbatim; only internal targets go through PartNameHelper.
            return isTargetModeExternal ? target : PartNameHelper.ResolvePartName(sourcePackageOrPartName, target);
        }

        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "Id = {0}, RelationshipType = {1}, Target = {2}, IsTargetModeExternal = {3}", this.Id, this.RelationshipType, this.Target, this.IsTargetModeExternal);
        }
    }
}
