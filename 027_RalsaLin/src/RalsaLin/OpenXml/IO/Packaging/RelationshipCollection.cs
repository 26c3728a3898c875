using RalsaLin.OpenXml.Xml;
namespace RalsaLin.OpenXml.IO.Packaging {
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Resources;
using System.Runtime.CompilerServices;
using System.Xml;
using System.Xml.Linq;

using Validation = MS.Internal.Packaging.Validation;


using System.Collections.ObjectModel;
using External.Xml;


    /// <summary>
    ///     This class represents the collection of Relationships
    ///     owned by a Part and it provides methods to manipulate
    ///     them - Add, Remove, Find.
    /// </summary>
    internal sealed partial class RelationshipCollection : System.Collections.ObjectModel.KeyedCollection<string, Relationship>
    {
        #region Public Methods
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static RelationshipCollection Load(Stream stream)
        {
            var  relationshipCollection=new RalsaLin.OpenXml.IO.Packaging.RelationshipCollection();
            // Only the named root element is read; if it is missing, Element returns null and
            // reading its children fails.
            var Relationships=XDocument.Load(stream).Element(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3377));
            relationshipCollection.ReadRelationships(Relationships);
            return(relationshipCollection);
        }
        #endregion

        #region Private Methods

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ReadRelationships(XElement Relationships)
        {
            // Each child element is read once per loop; the same item is used for the duplicate
            // check and for the add.
            foreach (var Relationship in Relationships.Elements(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3379)))
            {
                // Reads the relationship described by the child element.
                var item=ReadRelationship(Relationship);

                // A matching entry already in the collection makes the whole load fail with an
                // XmlException instead of skipping the duplicate.
                if (this.Contains(item.Id))
                {
                    throw new XmlException(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3256));
                }
                // Add goes through the keyed collection, so a repeated Id also throws there.
                this.Add(item);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Relationship ReadRelationship(XElement Relationship)
        {
            string id=Relationship.GetAttributeValue(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3396));
            string type=Relationship.GetAttributeValue(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3398));
            string target=Relationship.GetAttributeValue(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3400));
            // The target mode is external only on an exact match of the attribute value; an absent
            // attribute means internal.
            bool isTargetModeExternal=Relationship.GetAttributeValue(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3402))==kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3404);
            return(new Relationship(id, type, target, isTargetModeExternal));
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Save(Stream stream)
        {
            // The writer is closed at the end to flush output; an exception while writing skips
            // the Close call.
            var xmlTextWriter = 
                XWriter.Create(stream);
            WriteRelationships(xmlTextWriter);
            xmlTextWriter.Close();
        }

          

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void WriteRelationships(XWriter writer)
        {
            writer.WriteStartElement(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3070), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3377), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3407), null);
            foreach (var relationship in this)
            {
                WriteRelationship(writer, relationship);
            }
            writer.WriteEndElement();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void WriteRelationship(XWriter writer, Relationship item)
        {
            // Elements are written in collection order, so saving preserves the order in which
            // relationships were loaded or added.
            writer.WriteStartElement(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3070), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3379), kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3407), null);

            //Write the Id.
            WriteStringAttribute(writer, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3396), null, item.Id);

            //Write the Type.
            WriteStringAttribute(writer, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3398), null, item.Type);

            //Write the Target.
            WriteStringAttribute(writer, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3400), null, item.Target);

            //Write the Target Mode.
            //The default is the Relationship is "Internal" if the property is not specified.
            if (item.IsTargetModeExternal)
            {
                // The target mode attribute is omitted for internal targets, matching how loading
                // treats an absent attribute.
                WriteStringAttribute(writer, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3402), null, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3404));
            }
            writer.WriteEndElement();
        }

        /// <summary>Override that specifies the key for an item</summary>
        /// <param name="item">relationship to retrieve the key for</param>
        /// <returns>the key for item</returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override string GetKeyForItem(Relationship item)
        {
            // The Id is the dictionary key, so two relationships with the same Id cannot coexist
            // in the collection.
            Debug.Assert(item!=null, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3408));
            return(item.Id);
        }

        /// <summary>
        ///     Add a new relationship with the specified type and target, to the collection,
        ///     if it is not already there.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public string GetOrAdd(string relationshipType, string target, bool isTargetModeExternal)
        {
            // The search restarts from index 0 so Ids freed by earlier removals can be reused.
            Debug.Assert(target!=null, kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3009));

            // Start from scratch every time, there may be a new match
            LastUsedIndex=GdmPqBJnQGIsOtkOhi.h8awJ0DAu;

            Relationship match=this.Find(
                delegate(Relationship item) {
                    // A match needs type, target and target mode all equal; the same target with a
                    // different mode gets its own entry.
                    return((item.Type==relationshipType)&&(item.Target==target)&&(item.IsTargetModeExternal==isTargetModeExternal));
                });

            if (match!=null)
            {
                return(match.Id);
            }
            else 
            {
                // An existing match's Id is returned unchanged, so repeated calls with the same
                // arguments add nothing.
                string newRid=this.GetNextFreeId();
                this.Add(new Relationship(newRid, relationshipType, target, isTargetModeExternal));
                return(newRid);
            }
        }

        /// <summary>
        /// Walks upward from LastUsedIndex and returns the first prefixed number not yet used as a
        /// key, e.g. with Ids 1 and 2 taken and index 0 it yields 3.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private string GetNextFreeId()
        {
            // The valid range of rids is 1 ... maxValue of int
            while (LastUsedIndex!=System.Int32.MaxValue)
            {
                // Increments before building the candidate, so a reset to 0 makes 1 the first Id
                // tried.
                LastUsedIndex++;
                string candidateRid=kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3391)+LastUsedIndex.ToString(CultureInfo.InvariantCulture);
                if (!Contains(candidateRid))
                {
                    return(candidateRid);
                }
            }

            // Reached only when every value up to Int32.MaxValue is taken.
            throw new InvalidOperationException(kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.G4XCtAhEO(3409));
        }

        /// <summary>
        ///     This method is used to remove the relationships matching a predicate.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Remove(Predicate<Relationship> match, bool all)
        {
            if (match!=null)
            {
                // The matches are copied with ToList first, because removing items while
                // enumerating the live collection would invalidate the enumerator.
                foreach (Relationship r in FindAll(match).ToList())
                {
                    // Reset this to zero so that we don't create a
                    // gap in the object namespace, even if we are
                    // deleting multiple relationships.
                    this.LastUsedIndex=GdmPqBJnQGIsOtkOhi.h8awJ0DAu;

                    //Called protected Remove method - a part or package object
                    //relationship list should always be in sync.
                    Remove(r);
                    // With all false, only the first match is removed.
                    if (!all)
                    {
                        return;
                    }
                }
            }
        }

        /// <summary>
        ///     Find the Relationships matching a predicate
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public IEnumerable<Relationship> FindAll(Predicate<Relationship> match)
        {
            // A null predicate yields an empty sequence rather than throwing.
            if (match!=null)
            {
                foreach (Relationship r in this)
                {
                    if (match(r))
                    {
                        yield return r;
                    }
                }
            }
        }

        /// <summary>
        ///     Find the first Relationship matching a predicate
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Relationship Find(Predicate<Relationship> match)
        {
            if (match!=null)
            {
                foreach (Relationship r in this)
                {
                    if (match(r))
                    {
                        return(r);
                    }
                }
            }
            // Returns null both for a null predicate and for no match.
            return(null);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public IEnumerable<Relationship> FindAll(string relationshipType)
        {
            return(FindAll(
                    delegate(Relationship item) {
                        return(item.Type==relationshipType);
                    }));
        }



        [MethodImpl(MethodImplOptions.NoInlining)]
        public Relationship Find(string relationshipType)
        {
            return(Find(
                    delegate(Relationship item) {
                        return(item.Type==relationshipType);
                    }));
        }



        /// <summary>
        ///     Indexer
        /// </summary>
        public Relationship this[string rid]
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Looks up by Id through a predicate, so the argument is compared against each
                // relationship's Id and yields null when nothing matches.
                return(Find(
                        delegate(Relationship item) {
                            return(item.Id==rid);
                        }));
            }
        }


        /// <summary>
        ///     Remove all relationships of given type.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void RemoveByType(string relationshipType)
        {
            Remove(
                delegate(Relationship match) {
                    return(match.Type==relationshipType);
                },
                true);
        }
        #endregion
    }
}
