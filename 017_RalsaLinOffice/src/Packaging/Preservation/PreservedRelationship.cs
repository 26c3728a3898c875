/*
 * Records one relationship of a preserved part. Target is a string link for an external target or
 * a PreservedPart for an internal one, and IsTargetModeExternal, TargetLink and TargetPart are
 * derived from that type check.
 */
using System;

namespace RalsaLin.Office.Packaging.Preservation
{
    internal sealed class PreservedRelationship : ICloneable
    {
        public string Id { get; }

        public string RelationshipType { get; }

        public object Target { get; }

        public bool IsTargetModeExternal
        {
            get { return this.Target is string; }
        }

        public string TargetLink
        {
            get { return this.Target as string; }
        }

        public PreservedPart TargetPart
        {
            get { return this.Target as PreservedPart; }
        }

        public PreservedRelationship(string id, string relationshipType, object target)
        {
            this.Id = id;
            this.RelationshipType = relationshipType;
            this.Target = target;
        }

        object ICloneable.Clone()
        {
            return this.Clone(null);
        }

        public PreservedRelationship Clone(Predicate<PreservedRelationship> predicate)
        {
            // Clones the target part with the same predicate, so selection carries on down the
            // graph. A string target, or any other target that is not a PreservedPart, is reused
            // as is.
            return new PreservedRelationship(this.Id, this.RelationshipType, this.TargetPart?.Clone(predicate) ?? this.Target);
        }
    }
}
