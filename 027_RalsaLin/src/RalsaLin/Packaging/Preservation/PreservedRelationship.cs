/*
 * Relationship of a preserved part whose target is either a string link or a PreservedPart. The
 * mode is taken from the runtime type of Target and is not stored separately.
 */
using System;

namespace RalsaLin.Packaging.Preservation
{
	internal sealed class PreservedRelationship : ICloneable
	{
		public string Id { get; }
	
		public string RelationshipType { get; }
	
		public object Target { get; }
	
		public bool IsTargetModeExternal
		{
			get
			{
				// External exactly when Target is a string. A PreservedPart target or a null
				// target gives false.
				return this.Target is string;
			}
		}
	
		public string TargetLink
		{
			get
			{
				return this.Target as string;
			}
		}
	
		public PreservedPart TargetPart
		{
			get
			{
				return this.Target as PreservedPart;
			}
		}
	
		public PreservedRelationship(string id, string relationshipType, object target)
		{
			Id = id;
			RelationshipType = relationshipType;
			Target = target;
		}
	
		object ICloneable.Clone()
		{
			return this.Clone(null);
		}
	
		public PreservedRelationship Clone(Predicate<PreservedRelationship> predicate)
		{
			PreservedPart targetPart = this.TargetPart;
			// An internal target part is cloned recursively with the same predicate. A link
			// target, or any target that is not a PreservedPart, is reused as is.
			return new PreservedRelationship(this.Id, this.RelationshipType, targetPart?.Clone(predicate) ?? this.Target);
		}
	}
}
