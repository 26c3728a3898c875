/*
 * Marks a contiguous slice of an element collection and edits the underlying collection through
 * it, so mail merging can remove, replace, clear and duplicate ranges. The slice is kept as two
 * counts: the items before it and the items after it. Insertions or removals inside the slice
 * therefore change Count without touching either offset. When the collection holds table rows,
 * removing or appending rows also adjusts the row spans of cells in rows above the slice.
 * NextClone appends copies right after the slice and returns a new segment over them, while
 * IsUnderneath and Up relate segments across nesting levels.
 */
using RalsaLin.Document.Tables;
using System;
using System.Collections.Generic;

namespace RalsaLin.Document.MailMerging
{
    struct ElementCollectionSegment
    {
        private readonly ElementCollection items;
        private readonly int startOffset; // offset from 0
        private readonly int endOffset; // offset from total

        /// <summary>
        /// Decided once, from the first item at construction; an empty collection counts as not
        /// holding table rows, and later inserts do not change it.
        /// </summary>
        private readonly bool isTableRowCollection;

        /// <summary>
        /// Constructs a new partial element collection between given indexes.
        /// </summary>
        /// <param name="items">The collection</param>
        /// <param name="startIndex">The starting index</param>
        /// <param name="endIndex">The last index, inclusive</param>
        public ElementCollectionSegment(ElementCollection items, int startIndex, int endIndex)
        {
            this.items = items;
            this.startOffset = startIndex;
            // For 10 items with start 2 and end 5, the end offset is 10 - 1 - 5 = 4 and Count is
            // 10 - 4 - 2 = 4, covering indexes 2 to 5.
            this.endOffset = items.Count - 1 - endIndex;
            this.isTableRowCollection = items.Count > 0 && items[0] is TableRow;
        }

        /// <summary>
        /// Constructs a new partial element collection for the entire collection.
        /// </summary>
        /// <param name="items">The collection</param>
        public ElementCollectionSegment(ElementCollection items)
        {
            this.items = items;
            this.startOffset = 0;
            // With both offsets zero, the segment follows the whole collection as it grows or
            // shrinks.
            this.endOffset = 0;
            this.isTableRowCollection = items.Count > 0 && items[0] is TableRow;
        }

        public Element Parent
        {
            get { return items.Parent; }
        }

        public int Count
        {
            get { return items.Count - this.endOffset - this.startOffset; }
        }

        [System.Diagnostics.Conditional("DEBUG")]
        private void AssertIndex(int index)
        {
            // the index permitted is 0 to count inclusive, to allow for insert at the back
            System.Diagnostics.Debug.Assert(index >= 0 && index <= Count);
        }

        public Element this[int index]
        {
            get
            {
                // Only the start offset is added; whether the index falls past the end of the
                // slice is not checked here.
                return items[index + startOffset];
            }
        }

        /// <summary>
        /// Returns a one-item segment over the element that owns this collection, located in that
        /// element's own parent collection; that element must have a parent collection.
        /// </summary>
        public ElementCollectionSegment Up()
        {
            var parent = items.Parent;
            var parentIndex = items.Parent.ParentCollection.IndexOf(parent);
            return new ElementCollectionSegment(parent.ParentCollection, parentIndex, parentIndex);
        }

        public void RemoveAt(int index)
        {
            items.RemoveAt(index + startOffset);
            if (isTableRowCollection)
            {
                // The absolute index is passed because the span check compares it against row
                // positions counted from the start of the collection.
                this.DecrementTableCellSpan(index + startOffset);
            }
        }

        public void ReplaceAt(int index, IEnumerable<Inline> replacements)
        {
            index = index + startOffset;
            // After the target is removed, each replacement goes in at the advancing index, so the
            // replacements keep their order and Count grows by their number minus one.
            items.RemoveAt(index);

            foreach (var newInline in replacements)
                items.Insert(index++, newInline);
        }

        /// <summary>
        /// Clones each element of the selection into a new array.
        /// </summary>
        /// <returns>The cloned elements of the current selection.</returns>
        public Element[] CloneToArray()
        {
            var newArray = new Element[this.Count];
            for (int i = 0; i < this.Count; ++i)
            {
                newArray[i] = this[i].Clone(true);
            }
            return newArray;
        }

        public ElementCollectionSegment NextClone(Element[] array)
        {
            // This is the first position after the slice, where the copies go; each array item is
            // cloned again on insert, so the same array can be passed to repeated calls.
            int offset = items.Count - endOffset;

            foreach (var item in array)
            {
                items.Insert(offset++, item.Clone(true));
            }

            if (isTableRowCollection)
            {
                this.IncrementTableCellSpan(array.Length);
            }

            // The returned segment covers just the inserted copies, and its end offset equals this
            // one's because the same items still follow; this segment's own Count now also
            // includes the copies, since its end offset is unchanged.
            return new ElementCollectionSegment(items, offset - array.Length, offset - 1);
        }

        public void Clear()
        {
            // Removes from the slice's last item back to its first so that the lower indexes stay
            // valid; row spans are not adjusted here.
            for (var index = items.Count - endOffset - 1; index >= startOffset; index--)
                items.RemoveAt(index);
        }

        private bool Contains(Element item)
        {
            if (item.ParentCollection == items)
            {
                var index = item.ParentCollection.IndexOf(item) - startOffset;
                return index >= 0 && index < Count;
            }
            else return false;
        }

        public bool IsUnderneath(ElementCollectionSegment ancestorSegment)
        {
            if (items == ancestorSegment.items)
            {
                // Within the same collection, an equal or larger offset at both ends means this
                // slice lies inside the ancestor's slice.
                return startOffset >= ancestorSegment.startOffset && endOffset >= ancestorSegment.endOffset;
            }
            // Otherwise walks up from the element owning this collection, and succeeds as soon as
            // one ancestor element sits inside the ancestor segment.
            for (var ancestor = items.Parent; ancestor != null; ancestor = ancestor.Parent)
            {
                if (ancestorSegment.Contains(ancestor)) return true;
            }
            return false;
        }

        /// <summary>
        /// Expands cells down as long as they spans us, as a new row is inserted after us
        /// </summary>
        /// <param name="insertedRowCount">The number of inserted rows</param>
        private void IncrementTableCellSpan(int insertedRowCount)
        {
            // Runs after the insert, so total is the index just after the new rows and rowsAfterUs
            // is the index of the first new row, one past the slice's last original row.
            var total = items.Count - endOffset;
            var rowsAfterUs = total - insertedRowCount;
            // Only rows above the slice are checked for spans reaching down into it.
            for (int i = 0; i < startOffset; i++)
            {
                var row = items[i] as TableRow;
                for (int j = 0; j < row.Cells.Count; j++)
                {
                    var cell = row.Cells[j];

                    // A cell in row i with span s covers rows i to i + s - 1, so it reaches the
                    // slice's last row when s >= rowsAfterUs - i. Example: for slice rows 2 to 3
                    // with two rows inserted, rowsAfterUs is 4; a row-0 cell with span 4 grows to
                    // 6, and a row-1 cell with span 2 is left alone.
                    if (cell.RowSpan > 1 && cell.RowSpan >= rowsAfterUs - i)
                    {
                        cell.RowSpan += insertedRowCount;
                    }
                }
            }
        }

        private void DecrementTableCellSpan(int removedRowIndex)
        {
            for (int i = 0; i < startOffset; i++)
            {
                var row = items[i] as TableRow;
                for (int j = 0; j < row.Cells.Count; j++)
                {
                    var cell = row.Cells[j];
                    // The row is already gone at this point; a cell in row i with span s covered
                    // it when s > removedRowIndex - i. Example: a row-1 cell with span 3 covers
                    // rows 1 to 3, so removing row 3 (3 > 2) shrinks its span to 2.
                    if (cell.RowSpan > 1 && cell.RowSpan > removedRowIndex - i)
                    {
                        cell.RowSpan--;
                    }
                }
            }
        }
    }
}
