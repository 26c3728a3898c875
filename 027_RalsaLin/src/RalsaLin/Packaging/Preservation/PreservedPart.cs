/*
 * Holds a raw copy of one part: its bytes, name hint, content type, compression flag and outgoing
 * relationships, so the part can be written back byte for byte. Relationships are added first with
 * AddRelationship, and Write then stores the data and freezes the list read-only. If no
 * relationship was added before Write, the list stays null and can still be created later. Clone
 * copies the part and can deep-clone chosen relationships together with their target parts.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.IO;

namespace RalsaLin.Packaging.Preservation
{
	internal sealed class PreservedPart : ICloneable
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private IList<PreservedRelationship> relationships;
	
		public string NameHint { get; }
	
		public string ContentType { get; }
	
		public bool ShouldCompress { get; }
	
		/// <summary>
		/// Null until Write is called.
		/// </summary>
		public byte[] Data { get; private set; }
	
		public PreservedPart(string nameHint, string contentType, bool shouldCompress)
		{
			NameHint = nameHint;
			ContentType = contentType;
			ShouldCompress = shouldCompress;
		}
	
		public IEnumerable<PreservedRelationship> Relationships
		{
			get
			{
				// Returns null, not an empty sequence, when no relationship has been added.
				return this.relationships;
			}
		}
	
		public void Write(Stream stream)
		{
			this.Write(stream.ToArray());
		}
	
		public void Write(byte[] data)
		{
			this.Data = data;
			if (this.relationships != null)
			{
				// After this, AddRelationship calls Add on a ReadOnlyCollection and throws
				// NotSupportedException. Calling Write again only wraps the wrapper, and the list
				// stays read-only.
				this.relationships = new System.Collections.ObjectModel.ReadOnlyCollection<PreservedRelationship>(this.relationships);
			}
		}
		public void AddRelationship(PreservedRelationship relationship)
		{
			if (this.relationships == null)
			{
				// Created on first use, so a part without relationships keeps a null list.
				this.relationships = new List<PreservedRelationship>();
			}
			this.relationships.Add(relationship);
		}
		object ICloneable.Clone()
		{
			// With a null predicate the clone gets a new list that shares the same relationship
			// objects.
			return this.Clone(null);
		}
		public PreservedPart Clone(Predicate<PreservedRelationship> predicate)
		{
			PreservedPart preservedPart = new PreservedPart(this.NameHint, this.ContentType, this.ShouldCompress);
			// The byte array reference is shared, not copied.
			preservedPart.Data = this.Data;
			if (this.relationships != null)
			{
				// Each relationship the predicate accepts is cloned, which also clones its target
				// part recursively with the same predicate. Rejected ones are reused. For example,
				// with r1 pointing to part B and r2 external, a predicate accepting only r1 gives
				// a fresh r1 with a cloned B, plus the original r2. The new list is a plain List,
				// so the clone accepts AddRelationship even when the source list is frozen.
				preservedPart.relationships = ((predicate != null) ? System.Linq.Enumerable.ToList<PreservedRelationship>(System.Linq.Enumerable.Select<PreservedRelationship, PreservedRelationship>((IEnumerable<PreservedRelationship>)this.relationships, (Func<PreservedRelationship, PreservedRelationship>)((PreservedRelationship r) => predicate.Invoke(r) ? r.Clone(predicate) : r))) : new List<PreservedRelationship>(this.relationships));
			}
			return preservedPart;
		}
	}
}
