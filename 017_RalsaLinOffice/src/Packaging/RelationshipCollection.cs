/*
 * Holds the relationships of one package or part, reads them from and writes them to a
 * relationships XML document, and hands out new relationships through Add. The key depends on the
 * package. Read-only packages key by Id with ordinal comparison, while writable ones key by
 * ValueId without regard to case, so adding the same type, resolved target and mode again returns
 * the existing entry. New ids take the form rId plus a number chosen to avoid ids already present.
 * The Add overloads also set the target mode: a Part target becomes a relative internal name, and
 * a string target is external unless stated otherwise.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Xml;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Packaging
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
            // The comparer and the key function are both chosen once from IsReadOnly, so they
            // always agree for the lifetime of this collection.
            this.getKeyForItem = packageOrPart.Package.IsReadOnly
                ? (Func<Relationship, string>)(r => r.Id)
                : (Func<Relationship, string>)(r => r.ValueId);
        }

        public Relationship Add(string relationshipType, Part targetPart)
        {
            return this.Add(null, relationshipType, targetPart);
        }

        public Relationship Add(string id, string relationshipType, Part targetPart)
        {
            // Stores the target as a name relative to this source, marked internal.
            return this.Add(id, relationshipType, PartNameHelper.GetRelativeName(this.packageOrPart.Name, targetPart.Name), false);
        }

        public Relationship Add(string relationshipType, string target)
        {
            // A string target given without a mode is treated as external.
            return this.Add(null, relationshipType, target, true);
        }

        public Relationship Add(string id, string relationshipType, string target)
        {
            return this.Add(id, relationshipType, target, true);
        }

        public Relationship Add(string id, string relationshipType, string target, bool isTargetModeExternal)
        {
            var valueId = Relationship.GetValueId(this.packageOrPart.Name, relationshipType, target, isTargetModeExternal);
            Relationship relationship;
            // When the value key is already present, the existing relationship is returned and the
            // supplied id is ignored.
            if (!this.TryGet(valueId, out relationship))
            {
                // With no id given, numbering starts at Count + 1.
                relationship = new Relationship(this.packageOrPart, id ?? this.GenerateRelationshipId(this.Count + 1), relationshipType, target, isTargetModeExternal);
                this.AddCore(relationship);
            }

            return relationship;
        }

        public IEnumerable<Relationship> GetByType(string relationshipType)
        {
            return this.Where(relationship => relationship.RelationshipType == relationshipType);
        }

        public Relationship GetSingleByType(string relationshipType)
        {
            // Returns null when no relationship has the type. SingleOrDefault throws
            // InvalidOperationException when more than one does.
            return this.GetByType(relationshipType).SingleOrDefault();
        }

        /// <summary>
        /// Example: with Count 2 and ids rId1 and rId3, Add passes 3; rId3 is taken, so rId4 is
        /// returned. Ids are compared with the collection's comparer, so in a writable package an
        /// existing RID4 would also count as taken.
        /// </summary>
        public string GenerateRelationshipId(int startingId)
        {
            var rId = "rId" + startingId.ToString();
            while (this.Items.Any(i => Comparer.Equals(i.Id, rId)))
            {
                rId = "rId" + (++startingId).ToString();
            }

            return rId;
        }

        protected override string GetKeyForItem(Relationship item)
        {
            return this.getKeyForItem(item);
        }

        internal void Read(XNode Relationships)
        {
            // Only a root Relationships element in the relationships namespace is read. Any other
            // root leaves the collection empty, and child elements with other names are skipped.
            if (Relationships.Name.Namespace == Xml.rels.Namespace && (string)Relationships.Name == Xml.rels.Relationships)
            {
                foreach (var Relationship in Relationships)
                {
                    if (Relationship.Name.Namespace == Xml.rels.Namespace && (string)Relationship.Name == Xml.rels.Relationship)
                    {
                        // TargetMode must equal External exactly; a missing attribute or any other
                        // value means internal.
                        var relationship = new Relationship(
                            this.packageOrPart,
                            Relationship[Xml.rels.Id],
                            Relationship[Xml.rels.Type],
                            Relationship[Xml.rels.Target],
                            Relationship[Xml.rels.TargetMode] == "External");
                        // AddCore is called directly, so reading performs no duplicate check and
                        // no id generation.
                        this.AddCore(relationship);
                    }
                }
            }
        }

        internal void Write(XWriter writer)
        {
            // This method emits the XML declaration itself, so the caller passes a writer that has
            // not written one.
            writer.WriteStartDocument("1.0", "UTF-8", true);
            using (var elementRelationships = writer.WriteElement(Xml.rels.Relationships, Xml.rels.Namespace))
            {
                foreach (var relationship in this)
                {
                    using (var elementRelationship = writer.WriteElement(Xml.rels.Relationship))
                    {
                        writer.WriteAttribute(Xml.rels.Id, relationship.Id);
                        writer.WriteAttribute(Xml.rels.Type, relationship.RelationshipType);
                        writer.WriteAttribute(Xml.rels.Target, relationship.Target);
                        // TargetMode is written only for external relationships, which matches
                        // Read treating a missing attribute as internal.
                        if (relationship.IsTargetModeExternal)
                        {
                            writer.WriteAttribute(Xml.rels.TargetMode, "External");
                        }
                    }
                }
            }
        }
    }
}
