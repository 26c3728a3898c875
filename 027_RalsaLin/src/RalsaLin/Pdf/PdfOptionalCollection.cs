/*
 * Exposes a list whose backing PdfArray may not exist yet and is reached through an
 * IPdfArrayProvider. A missing array reads as empty, with version 0. Writes go through
 * GetProviderEditableArray, and when the last item is removed or all are cleared, OnItemsCleared
 * by default sets the provider's array to null. Subclasses hook VerifyItem, AttachItem and
 * DetachItem to validate items and keep ownership links as items enter or leave.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf
{
	internal abstract class PdfOptionalCollection<T> : PdfCollection<T>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IPdfArrayProvider arrayProvider;

		/// <summary>
		/// This collection has no object of its own; its data is reached only through ArrayProvider
		/// and Items.
		/// </summary>
		internal sealed override PdfBasicCollection Source => throw new NotSupportedException();

		internal sealed override IPdfArrayProvider ArrayProvider => this.arrayProvider;

		internal override PdfArray? Items => this.arrayProvider.Array;

		private protected PdfOptionalCollection(IPdfArrayProvider arrayProvider, PdfArrayItemInfo itemInfo) : base(itemInfo)
		{
			this.arrayProvider = arrayProvider;
		}

		/// <summary>
		/// A missing array counts as zero items.
		/// </summary>
		private protected override int ItemCount => this.arrayProvider.Array?.Count ?? 0;

		private protected sealed override int ItemsVersion => this.arrayProvider.Array?.Version ?? 0;

		private protected override T GetItem(int index)
		{
			// Valid indexes run from 0 to Count - 1; with no array, every index throws.
			if (index < 0 || index >= this.ItemCount)
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.ItemCount - 1));

			// Reads the raw value with the item description, then turns it into T.
			return this.ConvertItem(this.arrayProvider.Array?[index, this.itemInfo]);
		}

		private protected override void SetItem(int index, T item)
		{
			if (index < 0 || index >= this.ItemCount)
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.ItemCount - 1));

			// Verification runs before anything changes, so a rejected item leaves the old one in
			// place; the old item is detached before the new one is attached and written.
			this.VerifyItem(index, item, true);
			this.DetachItem(this[index]);

			this.AttachItem(item);
			this.GetProviderEditableArray()[index, this.itemInfo] = this.ConvertBack(item);
		}

		private protected override void InsertItem(int index, T item)
		{
			// Allows index equal to Count, which appends.
			if (index < 0 || index > this.ItemCount)
				throw new ArgumentOutOfRangeException(nameof(index), index, Messages.ArgumentOutOfRange(0, this.ItemCount));

			this.VerifyItem(index, item, false);

			this.AttachItem(item);
			this.GetProviderEditableArray().InsertValue(index, this.itemInfo, this.ConvertBack(item));
		}

		private protected override void RemoveItem(int index)
		{
			// Does nothing when there is no array.
			if (this.arrayProvider.Array is PdfArray items)
			{
				this.DetachItem(this[index]);

				items.RemoveAt(index);
				// Removing the last item drops the array through OnItemsCleared.
				if (items.Count == 0)
					this.OnItemsCleared();
			}
		}

		private protected override void ClearItems()
		{
			if (this.arrayProvider.Array is PdfArray items)
			{
				// Detaches every item before the array is emptied, while the items can still be
				// read.
				foreach (T item in this)
					this.DetachItem(item);

				items.Clear();
				this.OnItemsCleared();
			}
		}

		private protected override int IndexOfItem(T item)
		{
			// Searches for the converted value; returns -1 when there is no array.
			return this.arrayProvider.Array?.IndexOf(this.ConvertBack(item)) ?? -1;
		}

		private protected virtual void VerifyItem(int index, T item, bool replace)
		{
		}

		private protected virtual void AttachItem(T item)
		{
		}

		private protected virtual void DetachItem(T item)
		{
		}

		private protected virtual void OnItemsCleared()
		{
			// Dropping the array means an emptied collection leaves no empty array behind.
			this.arrayProvider.Array = null;
		}
	}
}
