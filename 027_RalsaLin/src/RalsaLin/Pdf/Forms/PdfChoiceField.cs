using System;
using System.Diagnostics;
using System.Linq;
using System.Collections;
using System.Collections.Generic;
using RalsaLin.Pdf.Objects;
using RalsaLin.Shared;

namespace RalsaLin.Pdf.Forms {
	internal abstract class PdfChoiceField : PdfVariableTextField {

		/// <summary>
		/// Describes the Opt entry, an optional array of options that is read through the field
		/// inheritance chain.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo OptEntryInfo = new PdfDictionaryEntryInfo("Opt",
			PdfValueTypes.Array, 453, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		/// <summary>
		/// The entry description allows a number or an array, but IEntry returns the value only
		/// when it is an array.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo IEntryInfo = new PdfDictionaryEntryInfo("I",
			PdfValueTypes.Number | PdfValueTypes.Array, 453, PdfVersion.PDF_1_4, PdfValueOptions.Optional, null);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo IEntryItemInfo = new PdfArrayItemInfo(
			PdfValueTypes.Number, 453, PdfValueOptions.Required, null);

		/// <summary>
		/// Created on first access to Items and reused afterwards.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfChoiceFieldItemCollection items;

		/// <summary>
		/// Lets the item collection reach the Opt array without knowing about fields. Reads resolve
		/// inherited values, while writes always go to this field's own dictionary, so assigning an
		/// array here never alters a parent field.
		/// </summary>
		private sealed class PdfChoiceFieldArrayProvider : IPdfArrayProvider {

			private readonly PdfChoiceField field;

			private readonly PdfDictionaryEntryInfo entryInfo;

			public static PdfChoiceFieldArrayProvider Create(PdfChoiceField field, PdfDictionaryEntryInfo entryInfo) {
				return new PdfChoiceFieldArrayProvider(field, entryInfo);
			}

			private PdfChoiceFieldArrayProvider(PdfChoiceField field, PdfDictionaryEntryInfo entryInfo) {
				this.field = field;
				this.entryInfo = entryInfo;
			}

			public PdfArray Array {
				get {
					return (PdfArray)this.field.GetInheritableValue(this.entryInfo);
				}
				set {
					this.field.FieldDictionary[this.entryInfo] = value;
				}
			}
		}

		private protected PdfChoiceField(PdfDictionary dictionary) : base(dictionary) {
		}

		private protected override void Initialize(PdfRectangle bounds) {
			base.Initialize(bounds);

			this.FieldObjectType = PdfFieldObjectType.Choice;
		}

		public PdfChoiceFieldItemCollection Items {
			get {
				if(this.items == null) {
					this.items = new PdfChoiceFieldItemCollection(this, PdfChoiceFieldArrayProvider.Create(this, OptEntryInfo));
				}
				return this.items;
			}
		}

		/// <summary>
		/// Returns the lowest selected position, or -1 when nothing is selected or there are no
		/// items.
		/// </summary>
		public int SelectedIndex {
			get {
				for(int i = 0; i < this.Items.Count; i++) {
					if(this.GetSelected(i)) {
						return i;
					}
				}
				return -1;
			}
			set {
				// -1 means no selection. Any other value outside 0..Count-1 throws before the
				// selection is touched, so a failed set keeps the old selection.
				if(value == -1) {
					this.ClearSelected();
				}
				else {
					if(value < 0 || value >= this.Items.Count) throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, this.Items.Count - 1));
					this.ClearSelected();
					this.SetSelected(value, true);
				}
			}
		}

		/// <summary>
		/// Returns the first selected item in item order, or null.
		/// </summary>
		public PdfChoiceFieldItem? SelectedItem {
			get {
				for(int i = 0; i < this.Items.Count; i++) {
					if(this.GetSelected(i)) {
						return this.Items[i];
					}
				}
				return null;
			}
			set {
				if(value == null) {
					this.ClearSelected();
				}
				else {
					// Matching uses both Value and ExportValue. An item that is not in Items
					// leaves the selection unchanged and raises no error.
					int index = this.Items.IndexOf(value.Value);
					if(index >= 0) {
						this.ClearSelected();
						this.SetSelected(index, true);
					}
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool SortItems {
			get {
				return PdfFieldFlagsHelper.Has(this.FieldFlags, PdfFieldFlags.Sort);
			}
			set {
				// The appearance is notified only on a real change of the Sort flag; setting the
				// same value does nothing.
				if(this.SortItems != value) {
					this.FieldFlags = PdfFieldFlagsHelper.Set(this.FieldFlags, PdfFieldFlags.Sort, value);
					this.Appearance.OnChanged();
				}
			}
		}

		public bool CommitSelectedValueImmediately {
			get {
				return PdfFieldFlagsHelper.Has(this.FieldFlags, PdfFieldFlags.CommitOnSelChange);
			}
			set {
				// Only toggles the CommitOnSelChange flag and, unlike SortItems, does not touch
				// the appearance.
				if(this.CommitSelectedValueImmediately != value) {
					this.FieldFlags = PdfFieldFlagsHelper.Set(this.FieldFlags, PdfFieldFlags.CommitOnSelChange, value);
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfArray? OptEntry {
			get {
				// Uses a direct cast, unlike IEntry, so an Opt value that is not an array throws
				// InvalidCastException.
				return (PdfArray)this.GetInheritableValue(OptEntryInfo);
			}
			set {
				this.FieldDictionary[OptEntryInfo] = value?.AsSettable(false);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfArray? IEntry {
			get {
				return this.GetInheritableValue(IEntryInfo) as PdfArray;
			}
			set {
				this.FieldDictionary[IEntryInfo] = value?.AsSettable(false);
			}
		}

		/// <summary>
		/// If any stored index points at the replaced item, the value is re-derived, since that
		/// item's export value may have changed. Positions do not shift on a set.
		/// </summary>
		internal void UpdateItemIndexesAfterItemSet(int itemIndex) {
			bool updateValueAfter = false;
			var iEntry = this.IEntry;
			if(iEntry != null) {
				for(int i = 0; i < iEntry.Count; i++) {
					if(((PdfInteger)iEntry[i, IEntryItemInfo]).Value == itemIndex && !updateValueAfter) {
						updateValueAfter = true;
					}
				}
			}
			if(updateValueAfter) {
				this.UpdateValueAfterItemIndexesChange();
			}
			// List boxes refresh their appearance text after any change to the items, whether or
			// not the item was selected.
			if(this.FieldType == PdfFieldType.ListBox) {
				this.UpdateAppearanceText();
			}
		}

		/// <summary>
		/// Moves every stored index at or after the insertion point up by one so it keeps naming
		/// the same item. For example, I = [0, 2] with an insert at 2 becomes [0, 3]. The value is
		/// not recomputed.
		/// </summary>
		internal void UpdateItemIndexesAfterItemInsert(int itemIndex) {
			var iEntry = this.IEntry;
			if(iEntry != null) {
				for(int i = 0; i < iEntry.Count; i++) {
					int currentItemIndex = ((PdfInteger)iEntry[i, IEntryItemInfo]).Value;
					if(currentItemIndex >= itemIndex) {
						iEntry[i, IEntryItemInfo] = PdfInteger.Create(++currentItemIndex);
					}
				}
			}
			if(this.FieldType == PdfFieldType.ListBox) {
				this.UpdateAppearanceText();
			}
		}

		internal void UpdateItemIndexesAfterItemRemove(int itemIndex) {
			bool updateValueAfter = false;
			var iEntry = this.IEntry;
			if(iEntry != null) {
				// Walks backwards so that RemoveAt does not skip an element. An index equal to the
				// removed position is dropped and higher ones move down, so I = [1, 3, 5] with
				// item 3 removed becomes [1, 4], and the value is then recomputed. An emptied
				// array is kept rather than set to null.
				for(int i = iEntry.Count - 1; i >= 0; i--) {
					int currentItemIndex = ((PdfInteger)iEntry[i, IEntryItemInfo]).Value;
					if(currentItemIndex == itemIndex) {
						iEntry.RemoveAt(i);
						if(!updateValueAfter) {
							updateValueAfter = true;
						}
					}
					else if(currentItemIndex > itemIndex) {
						iEntry[i, IEntryItemInfo] = PdfInteger.Create(--currentItemIndex);
					}
				}
			}
			if(updateValueAfter) {
				this.UpdateValueAfterItemIndexesChange();
			}
			if(this.FieldType == PdfFieldType.ListBox) {
				this.UpdateAppearanceText();
			}
		}

		internal IEnumerable<int> GetItemIndexes() {
			var array = this.IEntry;
			if(array != null) {
				for(int i = 0; i < array.Count; i++) {
					yield return ((PdfInteger)array[i, IEntryItemInfo]).Value;
				}
			}
		}

		internal int GetItemIndex(int index) {
			return ((PdfInteger)this.IEntry![index, IEntryItemInfo]).Value;
		}

		internal int GetItemIndexCount() {
			return this.IEntry?.Count ?? 0;
		}

		/// <summary>
		/// Creates the array on demand and keeps it ascending by inserting before the first larger
		/// value, so inserting 3 into [1, 4] gives [1, 3, 4]. An equal value goes after the
		/// existing one, because no duplicate check is made.
		/// </summary>
		internal void InsertItemIndex(int itemIndex) {
			var array = this.IEntry;
			if(array == null) {
				array = this.IEntry = PdfArray.Create();
			}
			int index = 0;
			while(index < array.Count) {
				if(((PdfInteger)array[index, IEntryItemInfo]).Value > itemIndex) {
					break;
				}
				index++;
			}
			array.InsertValue(index, IEntryItemInfo, PdfInteger.Create(itemIndex));
		}

		internal void RemoveItemIndex(int itemIndex) {
			var array = this.IEntry!;
			for(int i = 0; i < array.Count; i++) {
				if(((PdfInteger)array[i, IEntryItemInfo]).Value == itemIndex) {
					array.RemoveAt(i);
					break;
				}
			}
			if(array.Count == 0) {
				this.IEntry = null;
			}
		}

		internal void ClearItemIndexes() {
			this.IEntry = null;
		}

		internal bool ContainsItemIndex(int itemIndex) {
			return this.IndexOfItemIndex(itemIndex) >= 0;
		}

		internal int IndexOfItemIndex(int itemIndex) {
			var iEntry = this.IEntry;
			if(iEntry != null) {
				for(int i = 0, index = 0; i < iEntry.Count && index <= itemIndex; i++) {
					if((index = ((PdfInteger)iEntry[i, IEntryItemInfo]).Value) == itemIndex) {
						return i;
					}
				}
			}
			return -1;
		}

		internal bool GetSelected(int index) {
			return this.ContainsItemIndex(index);
		}

		/// <summary>
		/// Does nothing when the state already matches, so the value is recomputed only on a real
		/// change.
		/// </summary>
		internal void SetSelected(int index, bool value) {
			if(value != this.GetSelected(index)) {
				this.SetSelectedCore(index, value);
				this.UpdateValueAfterItemIndexesChange();
			}
		}

		/// <summary>
		/// Always recomputes the value, even when nothing was selected.
		/// </summary>
		internal void ClearSelected() {
			this.ClearSelectedCore();
			this.UpdateValueAfterItemIndexesChange();
		}

		/// <summary>
		/// The value may be one string or a string array; anything else, including null, leaves no
		/// indexes. Each entry is matched by export value and added in ascending order, and entries
		/// with no matching item are skipped, so the value can name options that have no index.
		/// </summary>
		internal void UpdateItemIndexesAfterValueChange() {
			string[]? selectedItems = null;
			object? value = this.Value;
			if(value is string val) {
				selectedItems = new string[] { val };
			}
			else if(value is string[] vals) {
				selectedItems = vals;
			}
			this.ClearItemIndexes();
			if(selectedItems != null) {
				foreach(var selectedItem in selectedItems) {
					var index = this.GetItemIndex(selectedItem);
					if(index >= 0) {
						this.InsertItemIndex(index);
					}
				}
			}
			this.UpdateAppearanceText();
		}

		/// <summary>
		/// Returns the first item whose export value (ExportValue, else Value) equals the string
		/// under ordinal comparison, or -1 if none matches.
		/// </summary>
		private int GetItemIndex(string exportValue) {
			for(int i = 0; i < this.Items.Count; i++) {
				if(string.Equals(this.GetItemExportValue(i), exportValue)) {
					return i;
				}
			}
			return -1;
		}

		internal string GetItemExportValue(int index) {
			var item = this.Items[index];
			return item.ExportValue ?? item.Value;
		}

		/// <summary>
		/// Hooks supplied by each concrete field. SetSelected and ClearSelected call the matching
		/// core method first and UpdateValueAfterItemIndexesChange after it.
		/// </summary>
		private protected abstract void SetSelectedCore(int index, bool value);
		private protected abstract void ClearSelectedCore();
		private protected abstract void UpdateValueAfterItemIndexesChange();

		private void CloneMembersBeforeInsert(PdfChoiceField source) {
			var document = this.Document!;
			if(ReferenceEquals(document, source.Document)) {
				this.OptEntry = source.OptEntry;
				this.IEntry = source.IEntry;
			}
			else {
				this.OptEntry = source.OptEntry?.Clone(document.cloneContext.GetOrClone);
				this.IEntry = source.IEntry?.Clone(document.cloneContext.GetOrClone);
			}
		}

		internal override void CloneMembersBeforeInsert(PdfField source) {
			base.CloneMembersBeforeInsert(source);
			this.CloneMembersBeforeInsert((PdfChoiceField)source);
		}

		/// <summary>
		/// Cross-document copy of V and DV: container values such as arrays are cloned through the
		/// clone context, and simple values are reused as they are.
		/// </summary>
		private void CloneValueMembersBeforeInsert(PdfChoiceField source, PdfDocument document) {
			var sourceVEntry = source.VEntry;
			this.VEntry = sourceVEntry != null && sourceVEntry.IsContainer ? ((PdfBasicContainer)sourceVEntry).Clone(document.cloneContext.GetOrClone) : sourceVEntry;
			var sourceDVEntry = source.DVEntry;
			this.DVEntry = sourceDVEntry != null && sourceDVEntry.IsContainer ? ((PdfBasicContainer)sourceDVEntry).Clone(document.cloneContext.GetOrClone) : sourceDVEntry;
		}

		internal override void CloneValueMembersBeforeInsert(PdfField source) {
			var document = this.Document!;
			// Same-document copies use the base handling; only cross-document copies need the
			// container cloning above.
			if(ReferenceEquals(document, source.Document)) {
				base.CloneValueMembersBeforeInsert(source);
			}
			else {
				this.CloneValueMembersBeforeInsert((PdfChoiceField)source, document);
			}
		}

	}
}
