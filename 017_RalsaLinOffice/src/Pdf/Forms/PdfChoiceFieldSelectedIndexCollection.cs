/*
 * Presents the selected options of a choice field as a live list of option indexes in ascending
 * order. Nothing is stored here. Counting, lookup and copying all run the struct enumerator, which
 * walks the option positions of `baseCollection` and yields each one that the parent field reports
 * as selected. Adding, removing and clearing become `SetSelected` and `ClearSelected` calls on
 * that field. Each enumerator remembers the option array's version and throws once that version
 * differs.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Objects;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Objects.IO.Serialization.Filters;
using RalsaLin.Office.Pdf.Objects.IO.Serialization.Parser;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfChoiceFieldSelectedIndexCollection : PdfCollection<int>
	{
		/// <summary>
		/// The option list whose parent field owns the selection flags; every member reads or
		/// writes the selection through it.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfChoiceFieldItemCollection baseCollection;

		internal PdfChoiceFieldSelectedIndexCollection(PdfChoiceFieldItemCollection baseCollection)
			: base(null)
		{
			this.baseCollection = baseCollection;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override PdfBasicCollection Source => throw new NotImplementedException();

		/// <summary>
		/// Computed by a full enumeration on every call; with options 0..4 and options 1 and 3
		/// selected, the result is 2.
		/// </summary>
		private protected override int ItemCount
		{
			get
			{
				int count = 0;
				foreach (int _ in this)
					count++;
				return count;
			}
		}

		/// <summary>
		/// An absent option array reads as version 0, so enumerators created before and after the
		/// array appears see different versions.
		/// </summary>
		private protected override int ItemsVersion => baseCollection.ArrayProvider.Array?.Version ?? 0;

		private protected override PdfBasicObject ConvertBackItem(int item) => throw new NotImplementedException();
		private protected override int ConvertItem(PdfBasicObject value) => throw new NotImplementedException();

		/// <summary>
		/// Checks the position against `ItemCount`, which is itself an enumeration, then enumerates
		/// again. With selection {1,3}, index 1 returns 3.
		/// </summary>
		private protected override int GetItem(int index)
		{
			if (index < 0 || index >= ItemCount)
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));

			int innerIndex = 0;
			foreach (int selectedIndex in this)
			{
				if (innerIndex == index)
					return selectedIndex;
				innerIndex++;
			}
			return -1;
		}

		/// <summary>
		/// Positions follow option order, so an element cannot be replaced in place.
		/// </summary>
		private protected override void SetItem(int index, int item)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// The value is an option index that must lie within 0..Count-1. Its place in this list
		/// comes from option order, not from when it was added.
		/// </summary>
		private protected override void AddItem(int item)
		{
			if (item < 0 || item >= baseCollection.Count)
				throw new ArgumentOutOfRangeException(nameof(item), item, Messages.ArgumentOutOfRange(0, baseCollection.Count - 1));

			baseCollection.ParentField.SetSelected(item, true);
		}

		/// <summary>
		/// Only appending at the end is accepted, because the order is fixed by option indexes; the
		/// call then behaves like `AddItem`.
		/// </summary>
		private protected override void InsertItem(int index, int item)
		{
			if (index != ItemCount)
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(ItemCount, ItemCount));
			AddItem(item);
		}

		/// <summary>
		/// Turns the position into its option index, then deselects that option.
		/// </summary>
		private protected override void RemoveItem(int index)
		{
			RemoveElementItem(GetItem(index));
		}

		/// <summary>
		/// Deselects the given option and returns true without checking whether it was selected.
		/// </summary>
		private protected override bool RemoveElementItem(int item)
		{
			if (item < 0 || item > baseCollection.Count)
				throw new ArgumentOutOfRangeException(nameof(item), item, Messages.ArgumentOutOfRange(0, baseCollection.Count));

			baseCollection.ParentField.SetSelected(item, false);
			return true;
		}

		private protected override void ClearItems()
		{
			baseCollection.ParentField.ClearSelected();
		}

		/// <summary>
		/// Gives the position among the selected indexes, or -1 when the option is not selected;
		/// with selection {1,3}, item 3 gives 1.
		/// </summary>
		private protected override int IndexOfItem(int item)
		{
			int index = 0;
			foreach (int selectedIndex in this)
			{
				if (selectedIndex == item)
					return index;
				index++;
			}
			return -1;
		}

		private protected override IEnumerator<int> GetItemsEnumerator()
		{
			return GetEnumerator();
		}

		/// <summary>
		/// Checks room for `Count` elements from `arrayIndex` onward, then writes the selected
		/// indexes in ascending order.
		/// </summary>
		private protected override void CopyItemsTo(int[] array, int arrayIndex)
		{
			PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);

			int index = 0;
			foreach (int selectedIndex in this)
			{
				array[arrayIndex + index] = selectedIndex;
				index++;
			}
		}

		public Enumerator GetEnumerator() => new Enumerator(this);

		/// <summary>
		/// `index` is the next option position to test. `current` is the last selected index found,
		/// or -1 before the first and after the last.
		/// </summary>
		public struct Enumerator : IEnumerator<int>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly PdfChoiceFieldSelectedIndexCollection collection;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly int version;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private int index;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private int current;

			internal Enumerator(PdfChoiceFieldSelectedIndexCollection collection)
			{
				this.collection = collection;
				this.version = collection.ItemsVersion;
				this.index = 0;
				this.current = -1;
			}

			public int Current => current;

			/// <summary>
			/// Scans forward from `index` to the next selected option, leaving `index` one past it.
			/// On exhaustion `index` becomes Count+1, the end marker that the non-generic `Current`
			/// checks.
			/// </summary>
			public bool MoveNext()
			{
				if (version != collection.ItemsVersion)
					throw new InvalidOperationException("The collection was modified after the enumerator was created.");

				PdfChoiceFieldItemCollection innerCollection = collection.baseCollection;
				while (index < innerCollection.Count)
				{
					if (innerCollection.ParentField.GetSelected(index))
					{
						current = index;
						index++;
						return true;
					}
					index++;
				}

				index = innerCollection.Count + 1;
				current = -1;
				return false;
			}

			public void Dispose()
			{
			}

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			object System.Collections.IEnumerator.Current
			{
				get
				{
					// `index` is 0 only before the first `MoveNext`, because any hit at option 0
					// leaves it at 1.
					if (index == 0 || index == collection.baseCollection.Count + 1)
						throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");

					return Current;
				}
			}

			/// <summary>
			/// Refuses to rewind after a version change, just as `MoveNext` does.
			/// </summary>
			void System.Collections.IEnumerator.Reset()
			{
				if (version != collection.ItemsVersion)
					throw new InvalidOperationException("The collection was modified after the enumerator was created.");

				index = 0;
				current = -1;
			}
		}
	}
}
