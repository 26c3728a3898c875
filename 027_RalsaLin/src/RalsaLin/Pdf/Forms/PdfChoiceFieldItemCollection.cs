/*
 * Presents a choice field's Opt array as a list of items, converting between PDF objects and items
 * on each access. A plain string becomes an item with no export value. A two-element array becomes
 * an item whose export value is its first string and whose display value is its second, and items
 * convert back the same way. Every set, insert and remove is forwarded to the parent field so its
 * stored selection indexes follow the items, and VerifyItem keeps display values unique.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms {
	internal sealed class PdfChoiceFieldItemCollection : PdfOptionalCollection<PdfChoiceFieldItem> {

		/// <summary>
		/// Each Opt element must be a string or an array.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(
			PdfValueTypes.String | PdfValueTypes.Array, 453, PdfValueOptions.Required, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfChoiceField ParentField { get; }

		internal PdfChoiceFieldItemCollection(PdfChoiceField parentField, IPdfArrayProvider arrayProvider) : base(arrayProvider, ItemInfo) {
			this.ParentField = parentField;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfChoiceFieldItem? this[string value] {
			get {
				foreach(var item in this) {
					if(string.Equals(item.Value, value)) {
						return item;
					}
				}
				return null;
			}
		}

		/// <summary>
		/// Appends at the end, so the parent shifts no indexes. Null or empty text is rejected
		/// before anything is stored.
		/// </summary>
		public PdfChoiceFieldItem Add(string value) {
			if(string.IsNullOrEmpty(value)) throw new ArgumentException("Argument cannot be null or empty.", nameof(value));
			var item = new PdfChoiceFieldItem(value, null);
			this.InsertItem(this.ItemCount, item);
			return item;
		}

		public PdfChoiceFieldItem Add(string value, string exportValue) {
			if(string.IsNullOrEmpty(value)) throw new ArgumentException("Argument cannot be null or empty.", nameof(value));
			if(string.IsNullOrEmpty(exportValue)) throw new ArgumentException("Argument cannot be null or empty.", nameof(exportValue));
			var item = new PdfChoiceFieldItem(value, exportValue);
			this.InsertItem(this.ItemCount, item);
			return item;
		}

		private protected override PdfChoiceFieldItem ConvertItem(PdfBasicObject value) {
			if(value is PdfString value1) {
				return new PdfChoiceFieldItem(value1.ToString(), null);
			}
			else if(value is PdfArray value2) {
				// Reads element 1 as the display text and element 0 as the export value; any other
				// element type makes the casts throw.
				return new PdfChoiceFieldItem(((PdfString)value2[1]!).ToString(), ((PdfString)value2[0]!).ToString());
			}
			throw new InvalidOperationException("Invalid field item object type.");
		}

		private protected override PdfBasicObject ConvertBackItem(PdfChoiceFieldItem item) {
			// An empty export value is written as a plain string, so it reads back as null.
			if(string.IsNullOrEmpty(item.ExportValue)) {
				return PdfString.Create(item.Value);
			}
			else {
				return PdfArray.Create(PdfString.Create(item.ExportValue), PdfString.Create(item.Value));
			}
		}

		private protected override void SetItem(int index, PdfChoiceFieldItem item) {
			// Calls the base set, followed by the parent's set handling, which does not shift
			// indexes.
			base.SetItem(index, item);
			this.ParentField.UpdateItemIndexesAfterItemSet(index);
		}

		private protected override void InsertItem(int index, PdfChoiceFieldItem item) {
			base.InsertItem(index, item);
			this.ParentField.UpdateItemIndexesAfterItemInsert(index);
		}

		private protected override void RemoveItem(int index) {
			base.RemoveItem(index);
			this.ParentField.UpdateItemIndexesAfterItemRemove(index);
		}

		/// <summary>
		/// Matches on both Value and ExportValue, and the first match wins.
		/// </summary>
		private protected override int IndexOfItem(PdfChoiceFieldItem item) {
			for(int i = 0, count = this.Count; i < count; i++) {
				if(item.Equals(this[i])) {
					return i;
				}
			}
			return -1;
		}

		/// <summary>
		/// Rejects a second item with the same display text. A replacement is allowed only when the
		/// item at that index already has this text. With items A and B, setting index 1 to A
		/// throws, while setting index 0 to A with a new export value succeeds.
		/// </summary>
		private protected override void VerifyItem(int index, PdfChoiceFieldItem item, bool replace) {
			if(this[item.Value] != null) {
				if(!replace || !string.Equals(this[index].Value, item.Value)) {
					throw new InvalidOperationException("Item with the same value already exists in the collection.");
				}
			}
		}
	}
}
