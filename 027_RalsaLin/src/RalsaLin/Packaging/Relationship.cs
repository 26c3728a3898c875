/*
 * One relationship from a package or part, holding its id, type, raw target string and whether the
 * target is external. For internal targets the target part is resolved against the source name and
 * cached on first access. ValueId folds type, resolved target and mode into one string, so
 * RelationshipCollection can spot equal relationships whatever their ids.
 */
using System.Diagnostics;

namespace RalsaLin.Packaging
{
	internal sealed class Relationship
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PackageOrPart packageOrPart;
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
			get
			{
				// Source display name plus the id, separated by a space.
				return this.packageOrPart.DisplayName + " " + this.Id;
			}
		}
	
		public Package Package
		{
			get
			{
				return this.packageOrPart.Package;
			}
		}
	
		public Part SourcePart
		{
			get
			{
				// Null when the source is the package itself rather than a part.
				return this.packageOrPart as Part;
			}
		}
	
		public Part TargetPart
		{
			get
			{
				if (this.IsTargetModeExternal)
				{
					// External targets never resolve to a part.
					return null;
				}
				if (this.targetPart == null)
				{
					// The target is resolved relative to the source name before lookup. When no
					// part matches, the field stays null and the lookup is repeated on the next
					// access.
					this.Package.Parts.TryGet(GetTargetResolved(this.packageOrPart.Name, this.Target, this.IsTargetModeExternal), out this.targetPart);
				}
				return this.targetPart;
			}
		}
	
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal string ValueId
		{
			get
			{
				return GetValueId(this.packageOrPart.Name, this.RelationshipType, this.Target, this.IsTargetModeExternal);
			}
		}
	
		internal static string GetValueId(string sourcePackageOrPartName, string relationshipType, string target, bool isTargetModeExternal)
		{
			// Equal type, resolved target and mode give equal keys even when ids differ. For
			// example, type "T" with external target "x" gives "T|x|External".
			return relationshipType + "|" + GetTargetResolved(sourcePackageOrPartName, target, isTargetModeExternal) + "|" + (isTargetModeExternal ? "External" : "Internal");
		}
	
		private static string GetTargetResolved(string sourcePackageOrPartName, string target, bool isTargetModeExternal)
		{
			if (!isTargetModeExternal)
			{
				// Only internal targets are resolved against the source name. External targets are
				// used verbatim.
				return PartNameHelper.ResolvePartName(sourcePackageOrPartName, target);
			}
			return target;
		}
	
		public override string ToString()
		{
			// A null format provider means the current culture formats the values.
			return string.Format((System.IFormatProvider)null, "Id = {0}, RelationshipType = {1}, Target = {2}, IsTargetModeExternal = {3}", new object[4]
			{
				this.Id,
				this.RelationshipType,
				this.Target,
				this.IsTargetModeExternal
			});
		}
	}
}
