/*
 * Add-only keyed collection of the relationships of one package or part, which can load them from
 * and save them to relationships XML. For a read-only package the key is the relationship Id,
 * compared ordinally. For a writable package the key is the ValueId, compared ignoring case, so
 * adding an identical type, target and mode again returns the existing relationship instead of a
 * duplicate. Read adds entries directly without that lookup, and Write emits them in collection
 * order.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Xml;

namespace RalsaLin.Packaging
{
	internal sealed class RelationshipCollection : AddOnlyKeyedCollection<string, Relationship>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly PackageOrPart packageOrPart;
	
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly Func<Relationship, string> getKeyForItem;
	
		internal RelationshipCollection(PackageOrPart packageOrPart)
			: base(packageOrPart.Package.IsReadOnly ? StringComparer.Ordinal : StringComparer.OrdinalIgnoreCase)
		{
			this.packageOrPart = packageOrPart;
			// The key selector must match the comparer chosen in the base constructor call above,
			// and both depend on the same IsReadOnly flag.
			this.getKeyForItem = (this.packageOrPart.Package.IsReadOnly ? new Func<Relationship, string>((Relationship r) => r.Id) : new Func<Relationship, string>((Relationship r) => r.ValueId));
		}
	
		public Relationship Add(string relationshipType, Part targetPart)
		{
			// A null id makes Add generate one.
			return this.Add(null, relationshipType, targetPart);
		}
	
		public Relationship Add(string id, string relationshipType, Part targetPart)
		{
			// The target part name is stored relative to the source name, and the relationship is
			// always internal.
			return this.Add(id, relationshipType, PartNameHelper.GetRelativeName(this.packageOrPart.Name, targetPart.Name), false);
		}
	
		public Relationship Add(string relationshipType, string target)
		{
			// A plain string target is always treated as external.
			return this.Add(null, relationshipType, target, true);
		}
	
		public Relationship Add(string id, string relationshipType, string target)
		{
			return this.Add(id, relationshipType, target, true);
		}
	
		public Relationship Add(string id, string relationshipType, string target, bool isTargetModeExternal)
		{
			Package package = this.packageOrPart.Package;
			// The lookup uses the ValueId built from the same inputs, so an existing equal
			// relationship is returned without creating a new one.
			if (!this.TryGet(Relationship.GetValueId(this.packageOrPart.Name, relationshipType, target, isTargetModeExternal), out Relationship result))
			{
				// Generation starts at Count + 1. With three items it tries "rId4" first and moves
				// on until the id is unused.
				base.AddCore(result = new Relationship(this.packageOrPart, id ?? this.GenerateRelationshipId(this.Count + 1), relationshipType, target, isTargetModeExternal));
			}
			return result;
		}
	
		public IEnumerable<Relationship> GetByType(string relationshipType)
		{
			// String == compares the type ordinally and case-sensitively.
			return System.Linq.Enumerable.Where<Relationship>((IEnumerable<Relationship>)this, (Func<Relationship, bool>)((Relationship relationship) => relationship.RelationshipType == relationshipType));
		}
	
		public Relationship GetSingleByType(string relationshipType)
		{
			// Returns null when no relationship has the type, and throws InvalidOperationException
			// when more than one has it.
			return System.Linq.Enumerable.SingleOrDefault<Relationship>(this.GetByType(relationshipType));
		}
	
		public string GenerateRelationshipId(int startingId)
		{
			string rId = "rId" + startingId.ToString();
			// Each existing Id is compared with the candidate through Comparer. For example, with
			// rId1 and rId2 present and a start of 1, it tries rId1, then rId2, and returns rId3.
			while (System.Linq.Enumerable.Any<Relationship>((IEnumerable<Relationship>)this.Items, (Func<Relationship, bool>)((Relationship i) => Comparer.Equals(i.Id, rId))))
			{
				string str = "rId";
				// startingId itself is incremented, then the next candidate is built from it.
				int num = startingId = startingId + 1;
				rId = str + num.ToString();
			}
			return rId;
		}
	
		protected override string GetKeyForItem(Relationship item)
		{
			return this.getKeyForItem(item);
		}
	
		internal void Read(XNode Relationships)
		{
			// A root element with another name or namespace is ignored, and the collection stays
			// empty.
			if (Relationships.Name.Namespace == RalsaLin.Packaging.Xml.rels.Namespace && (string)Relationships.Name == RalsaLin.Packaging.Xml.rels.Relationships)
			{
				foreach (XNode item in Relationships)
				{
					if (item.Name.Namespace == RalsaLin.Packaging.Xml.rels.Namespace && (string)item.Name == RalsaLin.Packaging.Xml.rels.Relationship)
					{
						// AddCore is used directly, so entries read from XML are not merged by
						// ValueId. Any TargetMode other than "External" is read as internal.
						this.AddCore(new Relationship(this.packageOrPart, item[RalsaLin.Packaging.Xml.rels.Id], item[RalsaLin.Packaging.Xml.rels.Type], item[RalsaLin.Packaging.Xml.rels.Target], item[RalsaLin.Packaging.Xml.rels.TargetMode] == "External"));
					}
				}
			}
		}
	
		internal void Write(XWriter writer)
		{
			// The declaration is written as version 1.0, UTF-8 and standalone.
			writer.WriteStartDocument("1.0", "UTF-8", true);
			using (writer.WriteElement(RalsaLin.Packaging.Xml.rels.Relationships, RalsaLin.Packaging.Xml.rels.Namespace))
			{
				foreach (Relationship relationship in this)
				{
					using (writer.WriteElement(RalsaLin.Packaging.Xml.rels.Relationship))
					{
						writer.WriteAttribute(RalsaLin.Packaging.Xml.rels.Id, relationship.Id);
						writer.WriteAttribute(RalsaLin.Packaging.Xml.rels.Type, relationship.RelationshipType);
						writer.WriteAttribute(RalsaLin.Packaging.Xml.rels.Target, relationship.Target);
						if (relationship.IsTargetModeExternal)
						{
							// TargetMode is written only for external targets, and Read treats its
							// absence as internal.
							writer.WriteAttribute(RalsaLin.Packaging.Xml.rels.TargetMode, "External");
						}
					}
				}
			}
		}
	}
}
