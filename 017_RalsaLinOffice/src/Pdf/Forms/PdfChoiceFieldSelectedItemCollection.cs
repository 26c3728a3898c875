/*
 * Presents the selected options of a choice field as a live list of option items, in option order.
 * The items are derived each time: the struct enumerator walks `baseCollection` by position, keeps
 * the options the parent field reports as selected, and `Count`, lookup and copying all go through
 * it. Adding or removing an item finds its position with the option list's `IndexOf`, then sets or
 * clears that position's flag on the parent field. Enumerators throw once the option array's
 * version differs from the one they captured.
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
	internal sealed class PdfChoiceFieldSelectedItemCollection : PdfCollection<PdfChoiceFieldItem>
	{
		/// <summary>
		/// Source of both the option items and, through its parent field, the selection flags.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfChoiceFieldItemCollection baseCollection;

		internal PdfChoiceFieldSelectedItemCollection(PdfChoiceFieldItemCollection baseCollection)
			: base(null)
		{
			this.baseCollection = baseCollection;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override PdfBasicCollection Source => throw new NotImplementedException();

		/// <summary>
		/// Each read enumerates all options; with three options and only the last selected, this
		/// returns 1.
		/// </summary>
		private protected override int ItemCount
		{
			get
			{
				int count = 0;
				foreach (PdfChoiceFieldItem _ in this)
					count++;
				return count;
			}
		}

		/// <summary>
		/// Uses 0 when no option array exists yet, so enumerators can still detect the array
		/// changing.
		/// </summary>
		private protected override int ItemsVersion => baseCollection.ArrayProvider.Array?.Version ?? 0;

		private protected override PdfBasicObject ConvertBackItem(PdfChoiceFieldItem item) => throw new NotImplementedException();
		private protected override PdfChoiceFieldItem ConvertItem(PdfBasicObject value) => throw new NotImplementedException();

		/// <summary>
		/// Validates against `ItemCount` by enumerating once, then enumerates again to the
		/// requested position. `None` is the fallback value after the loop.
		/// </summary>
		private protected override PdfChoiceFieldItem GetItem(int index)
		{
			if (index < 0 || index >= ItemCount)
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, ItemCount - 1));

			int innerIndex = 0;
			foreach (PdfChoiceFieldItem item in this)
			{
				if (innerIndex == index)
					return item;
				innerIndex++;
			}
			return PdfChoiceFieldItem.None;
		}

		/// <summary>
		/// The order comes from option positions, so replacing an element by position is not
		/// supported.
		/// </summary>
		private protected override void SetItem(int index, PdfChoiceFieldItem item)
		{
			throw new NotSupportedException();
		}

		/// <summary>
		/// The item must be among the options, otherwise `ArgumentException` is thrown. If equal
		/// items repeat, `IndexOf` picks the position that gets selected.
		/// </summary>
		private protected override void AddItem(PdfChoiceFieldItem item)
		{
			int itemIndex = baseCollection.IndexOf(item);
			if (itemIndex < 0)
				throw new ArgumentException();

			baseCollection.ParentField.SetSelected(itemIndex, true);
		}

		/// <summary>
		/// Only the end position is allowed, then the public `Add` runs, which reaches `AddItem`.
		/// </summary>
		private protected override void InsertItem(int index, PdfChoiceFieldItem item)
		{
			if (index != ItemCount)
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(ItemCount, ItemCount));
			Add(item);
		}

		/// <summary>
		/// Looks up the selected item at that position and deselects it through its option
		/// position.
		/// </summary>
		private protected override void RemoveItem(int index)
		{
			RemoveElementItem(GetItem(index));
		}

		/// <summary>
		/// Returns false only when the item is not among the options; a present but unselected item
		/// still gets deselected and yields true.
		/// </summary>
		private protected override bool RemoveElementItem(PdfChoiceFieldItem item)
		{
			int itemIndex = baseCollection.IndexOf(item);
			if (itemIndex >= 0)
			{
				baseCollection.ParentField.SetSelected(itemIndex, false);
				return true;
			}
			return false;
		}

		private protected override void ClearItems()
		{
			baseCollection.ParentField.ClearSelected();
		}

		/// <summary>
		/// Compares with `==` against each selected item in turn; for example, with options A, B, C
		/// and B, C selected, C gives 1 and A gives -1.
		/// </summary>
		private protected override int IndexOfItem(PdfChoiceFieldItem item)
		{
			int index = 0;
			using (Enumerator enumerator = GetEnumerator())
			{
				while (enumerator.MoveNext())
				{
					if (enumerator.Current == item)
						return index;
					index++;
				}
			}
			return -1;
		}

		private protected override IEnumerator<PdfChoiceFieldItem> GetItemsEnumerator()
		{
			return GetEnumerator();
		}

		/// <summary>
		/// Verifies room for `Count` elements from `arrayIndex`, then copies the selected items in
		/// option order.
		/// </summary>
		private protected override void CopyItemsTo(PdfChoiceFieldItem[] array, int arrayIndex)
		{
			PdfCollection.VerifyCopyToArray(array, arrayIndex, Count);

			int index = 0;
			foreach (PdfChoiceFieldItem item in this)
			{
				array[arrayIndex + index] = item;
				index++;
			}
		}

		public Enumerator GetEnumerator() => new Enumerator(this);

		/// <summary>
		/// `index` holds the next option position to examine. `current` holds the item found, or
		/// `None` outside a valid position.
		/// </summary>
		public struct Enumerator : IEnumerator<PdfChoiceFieldItem>
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly PdfChoiceFieldSelectedItemCollection collection;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly int version;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private int index;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private PdfChoiceFieldItem current;

			internal Enumerator(PdfChoiceFieldSelectedItemCollection collection)
			{
				this.collection = collection;
				this.version = collection.ItemsVersion;
				this.index = 0;
				this.current = PdfChoiceFieldItem.None;
			}

			public PdfChoiceFieldItem Current => current;

			/// <summary>
			/// Advances to the next selected option and returns its item. When none remain, it
			/// parks `index` at Count+1 and resets `current` to `None`.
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
						current = innerCollection[index];
						index++;
						return true;
					}
					index++;
				}

				index = innerCollection.Count + 1;
				current = PdfChoiceFieldItem.None;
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
					// 0 means `MoveNext` was never called. Count+1 is the end marker set by
					// `MoveNext`.
					if (index == 0 || index == collection.baseCollection.Count + 1)
						throw new InvalidOperationException("The enumerator is positioned before the first element of the collection or after the last element.");

					return Current;
				}
			}

			/// <summary>
			/// Rewinding is refused once the selection's array version has moved on.
			/// </summary>
			void System.Collections.IEnumerator.Reset()
			{
				if (version != collection.ItemsVersion)
					throw new InvalidOperationException("The collection was modified after the enumerator was created.");

				index = 0;
				current = PdfChoiceFieldItem.None;
			}
		}
	}
}
