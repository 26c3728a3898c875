using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Office.Document.MailMerging
{
	using External.Utils;

	    // A segment of an ElementCollection, indicated by index/offset.
	    // The parent collection is derived from on of the contained elements.
	    internal struct ElementCollectionSegment
	    {
	        private readonly ElementCollection items;
	        private readonly int startOffset;
	        private readonly int endOffset;
	
	        public ElementCollectionSegment(ElementCollection items, int startIndex, int endIndex)
	        {
	            // The segment is a half-open range [startIndex, endIndex) over items, so an empty
	            // segment has equal bounds and endIndex may equal items.Count.
	            Invariant.Assert(0 <= startIndex && startIndex <= endIndex && endIndex <= items.Count);
	
	            this.items = items;
	            this.startOffset = startIndex;
	            this.endOffset = endIndex;
	        }
	
	        public ElementCollectionSegment(ElementCollection items) : this(items, 0, items.Count)
	        {
	        }
	
	        public Element Parent
	        {
	            get
	            {
	                // An empty segment has no element to read a parent from, so Parent, Up and
	                // IsUnderneath need at least one item.
	                Invariant.Assert(Count > 0);
	                return items[startOffset].Parent;
	            }
	        }
	
	        public int Count
	        {
	            get
	            {
	                return endOffset - startOffset;
	            }
	        }
	
	        // Helper to assert bounds on an indexing operation.
	        [Conditional("DEBUG")]
	        private void AssertIndex(int index)
	        {
	            Invariant.Assert(0 <= index && index < Count, "Index is not within bounds");
	        }
	       
	        public Element this[int index]
	        {
	            get
	            {
	                // AssertIndex is compiled only in DEBUG builds; in release an out-of-range
	                // index reaches items directly.
	                AssertIndex(index);
	                return items[startOffset + index];
	            }
	        }
	
	        public ElementCollectionSegment Up()
	        {
	            Invariant.Assert(Parent != null);
	            // Keeps the same offsets but over the parent's ChildCollection, so the result only
	            // lines up when those offsets also fit that collection.
	            return new ElementCollectionSegment(Parent.ChildCollection, startOffset, endOffset);
	        }
	
	        public void RemoveAt(int index)
	        {
	            AssertIndex(index);
	            // A null slot is left in place, so Count stays the same.
	            if (items[startOffset + index] == null)
	            {
	                return;
	            }
	            
	            items.RemoveAt(startOffset + index);
	        }
	
	        public void ReplaceAt(int index, IEnumerable<Inline> replacements)
	        {
	            AssertIndex(index);
	            Element oldItem = items[startOffset + index];
	            Element[] newItems = replacements.Select(i => (Element)i).ToArray();
	
	            // The child collection is read from oldItem before it is removed, because the
	            // removal is made through that collection.
	            ElementCollection childCollection = oldItem.ChildCollection;  // Do this before remove
	            Element parent = childCollection.Remove(oldItem);
	            
	            for (int i = 0; i < newItems.Length; ++i)
	            {
	                // Replacements go in at the old item's position in order; with three
	                // replacements for one item the collection grows by two while this segment's
	                // bounds stay the same.
	                items.Insert(startOffset + index + i, newItems[i]);
	                newItems[i].Parent = parent;
	            }
	        }
	
	
	        // Create a new array with a clone of the underlying elements
	        public Element[] CloneToArray()
	        {
	            int count = Count;
	
	            var array = new Element[count];
	
	            for (int i = 0; i < count; i++)
	            {
	                // Each clone is a separate element, so the clones can be inserted elsewhere
	                // without moving the originals.
	                array[i] = (Element)items[startOffset + i].Clone();
	            }
	
	            return array;
	        }
	
	        public ElementCollectionSegment NextClone(Element[] array)
	        {
	            Invariant.Assert(Count <= array.Length);
	            // newEndOffset equals endOffset plus array.Length; with bounds 2..5
	            // and an array of 4 it is 9.
	            int newEndOffset = endOffset + array.Length;
	            Element parent = Count > 0 ? items[startOffset].Parent : null;
	
	            for (int i = 0; i < array.Length; i++)
	            {
	                // Each clone is inserted in order directly after the end of this segment.
	                items.Insert(endOffset + i, array[i]);
	                if (parent != null)
	                {
	                    array[i].Parent = parent;
	                }
	            }
	
	            return new ElementCollectionSegment(items, endOffset, newEndOffset);
	        }
	
	        // Clear these items from the containing collection
	        public void Clear()
	        {
	            for (int i = this.Count; i > 0; i--)
	            {
	                // Removing at startOffset each time works because later items shift down into
	                // that slot; Count removals clear the whole range.
	                items.RemoveAt(startOffset);
	            }
	        }
	
	        // Check if this segment contains the specified element.
	        private bool Contains(Element item)
	        {
	            // The index is looked up in the collection this segment covers.
	            int childIndex = items.IndexOf(item);
	            return (startOffset <= childIndex && childIndex < endOffset);
	        }
	        
	        // Check if this segment is an ancestor.
	        public bool IsUnderneath(ElementCollectionSegment ancestorSegment)
	        {
	            Element parent = this.Parent;
	            Element ancestorParent = ancestorSegment.Parent;
	            if (parent == null || ancestorParent == null)
	            {
	                throw new InvalidOperationException("Not within the same tree.");
	            }
	            
	            // This is true when this segment's parent is a strict descendant of the ancestor's
	            // parent, or when the parent itself is one of the ancestor segment's items.
	            return (parent != ancestorParent && parent.IsUnderneath(ancestorParent) || ancestorSegment.Contains(parent));
	        }
	    }
}
