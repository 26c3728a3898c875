/*
 * Presents a field's Opt array as a list of choice items, converting each array element to an item
 * and back. Every insert, removal and replacement is reported to the owning field so that its
 * stored selection indexes stay aligned. VerifyItem checks display values for duplicates, and both
 * Add overloads reject empty text.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfChoiceFieldItemCollection : PdfOptionalCollection<PdfChoiceFieldItem>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfChoiceField ParentField { get; }

        internal PdfChoiceFieldItemCollection(PdfChoiceField parentField, IPdfArrayProvider arrayProvider)
            : base(arrayProvider, ItemInfo)
        {
            ParentField = parentField;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfChoiceFieldItem? this[string value]
        {
            get
            {
                foreach (var item in this)
                {
                    if (string.Equals(item.Value, value))
                        return item;
                }
                return null;
            }
        }

        /// <summary>
        /// Appends at the end; only display text is stored, so the item is written to Opt as a
        /// plain string.
        /// </summary>
        public PdfChoiceFieldItem Add(string value)
        {
            if (string.IsNullOrEmpty(value))
                throw new ArgumentException("Argument cannot be null or empty.", nameof(value));
            var item = new PdfChoiceFieldItem(value, null);
            InsertItem(ItemCount, item);
            return item;
        }

        /// <summary>
        /// Both strings must be non-empty, so the item is always written as an export/display pair.
        /// </summary>
        public PdfChoiceFieldItem Add(string value, string exportValue)
        {
            if (string.IsNullOrEmpty(value))
                throw new ArgumentException("Argument cannot be null or empty.", nameof(value));
            if (string.IsNullOrEmpty(exportValue))
                throw new ArgumentException("Argument cannot be null or empty.", nameof(exportValue));
            var item = new PdfChoiceFieldItem(value, exportValue);
            InsertItem(ItemCount, item);
            return item;
        }

        /// <summary>
        /// A plain string is an item without an export value. A two-element array holds the export
        /// value first and the display text second; for example, ["r", "Red"] becomes Value "Red"
        /// with ExportValue "r". Any other element type throws.
        /// </summary>
        private protected override PdfChoiceFieldItem ConvertItem(PdfBasicObject value)
        {
            if (value is PdfString item)
                return new PdfChoiceFieldItem(item.ToString(), null);
            if (value is PdfArray pair)
                return new PdfChoiceFieldItem(((PdfString)pair[1]).ToString(), ((PdfString)pair[0]).ToString());
            throw new InvalidOperationException("Invalid field item object type.");
        }

        private protected override PdfBasicObject ConvertBackItem(PdfChoiceFieldItem item)
        {
            // Reverse of ConvertItem: an item with an empty export value is written as a bare
            // string, otherwise as [export, display].
            if (string.IsNullOrEmpty(item.ExportValue))
                return PdfString.Create(item.Value);
            return PdfArray.Create(PdfString.Create(item.ExportValue), PdfString.Create(item.Value));
        }

        private protected override void SetItem(int index, PdfChoiceFieldItem item)
        {
            // Calls the base set, followed by the parent's set handling,
            // which does not shift indexes.
            base.SetItem(index, item);
            ParentField.UpdateItemIndexesAfterItemSet(index);
        }

        private protected override void InsertItem(int index, PdfChoiceFieldItem item)
        {
            // The element is in place before the field shifts its indexes, so index is the new
            // item's slot.
            base.InsertItem(index, item);
            ParentField.UpdateItemIndexesAfterItemInsert(index);
        }

        private protected override void RemoveItem(int index)
        {
            // The element is already gone when the field adjusts its indexes, so indexes above it
            // move down onto the correct items.
            base.RemoveItem(index);
            ParentField.UpdateItemIndexesAfterItemRemove(index);
        }

        /// <summary>
        /// Both strings must match, so an item with the same display text but another export value
        /// is not found.
        /// </summary>
        private protected override int IndexOfItem(PdfChoiceFieldItem item)
        {
            for (int i = 0, cnt = Count; i < cnt; ++i)
            {
                if (item.Equals(this[i]))
                    return i;
            }
            return -1;
        }

        private protected override void VerifyItem(int index, PdfChoiceFieldItem item, bool replace)
        {
            // A duplicate display value passes only when it replaces the item at index that
            // already has that display value. Replacing "Red" with ("Red", "x") passes; adding a
            // second "Red", or replacing "Blue" with "Red", throws.
            if (this[item.Value] != null)
            {
                if (!replace || !string.Equals(this[index].Value, item.Value))
                    throw new InvalidOperationException("Item with the same value already exists in the collection.");
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.String | PdfValueTypes.Array, 453, PdfValueOptions.Required);
    }
}
