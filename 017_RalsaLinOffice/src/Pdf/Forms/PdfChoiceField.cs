using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    internal abstract class PdfChoiceField : PdfVariableTextField
    {
        /// <summary>
        /// Created on first access to Items and then reused for the life of the field object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfChoiceFieldItemCollection items;

        private protected abstract void SetSelectedCore(int index, bool value);

        private protected abstract void ClearSelectedCore();

        private protected abstract void UpdateValueAfterItemIndexesChange();

        private protected PdfChoiceField(PdfDictionary dictionary) : base(dictionary) { }

        private protected override void Initialize(PdfRectangle bounds)
        {
            base.Initialize(bounds);
            FieldObjectType = PdfFieldObjectType.Choice;
        }

        /// <summary>
        /// Reads of Opt go through GetInheritableValue, so items inherited from a parent field are
        /// visible, while writes go into this field's own dictionary.
        /// </summary>
        public PdfChoiceFieldItemCollection Items
        {
            get
            {
                if (items == null)
                    items = new PdfChoiceFieldItemCollection(this, PdfChoiceFieldArrayProvider.Create(this, OptEntryInfo));
                return items;
            }
        }

        public int SelectedIndex
        {
            get
            {
                // Scans items from 0 upward, so with several selected items the lowest index is
                // returned; -1 when nothing is selected.
                for (int i = 0; i < Items.Count; ++i)
                {
                    if (GetSelected(i))
                        return i;
                }
                return -1;
            }
            set
            {
                // -1 clears the selection; any other value outside 0..Count-1 throws.
                if (value == -1)
                {
                    ClearSelected();
                }
                else
                {
                    if (value < 0 || value >= Items.Count)
                    {
                        throw new ArgumentOutOfRangeException(nameof(value), value,
                            Messages.ArgumentOutOfRange(0, Items.Count - 1));
                    }
                    // Clearing first makes the new item the only selection, even in a subclass
                    // that allows several.
                    ClearSelected();
                    SetSelected(value, true);
                }
            }
        }

        public PdfChoiceFieldItem? SelectedItem
        {
            get
            {
                for (int i = 0; i < Items.Count; ++i)
                {
                    if (GetSelected(i))
                        return Items[i];
                }
                return null;
            }
            set
            {
                if (value.HasValue)
                {
                    // Items are matched on both display and export value; an item that is not in
                    // the collection leaves the selection unchanged instead of throwing.
                    int itemIndex = Items.IndexOf(value.Value);
                    if (itemIndex >= 0)
                    {
                        ClearSelected();
                        SetSelected(itemIndex, true);
                    }
                }
                else
                {
                    ClearSelected();
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool SortItems
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Sort);
            set
            {
                if (SortItems != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Sort, value);
                    // Sorting changes how the items are drawn, so the appearance is refreshed; the
                    // commit flag below changes only its flag.
                    Appearance.OnChanged();
                }
            }
        }

        public bool CommitSelectedValueImmediately
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.CommitOnSelChange);
            set
            {
                if (CommitSelectedValueImmediately != value)
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.CommitOnSelChange, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray OptEntry
        {
            get => (PdfArray)GetInheritableValue(OptEntryInfo);
            set => FieldDictionary[OptEntryInfo] = value?.AsSettable(false);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfArray IEntry
        {
            get => GetInheritableValue(IEntryInfo) as PdfArray;
            set => FieldDictionary[IEntryInfo] = value?.AsSettable(false);
        }

        /// <summary>
        /// A replaced item keeps its position, so no indexes move. The value is recomputed only if
        /// the replaced item was selected, because the stored value may still hold its old export
        /// value.
        /// </summary>
        internal void UpdateItemIndexesAfterItemSet(int itemIndex)
        {
            bool valueMayBeInvalid = false;
            var indexes = IEntry;
            if (indexes != null)
            {
                for (int i = 0; i < indexes.Count; ++i)
                {
                    if (((PdfInteger)indexes[i, IEntryItemInfo]).Value == itemIndex && !valueMayBeInvalid)
                    {
                        valueMayBeInvalid = true;
                    }
                }
            }

            if (valueMayBeInvalid)
                UpdateValueAfterItemIndexesChange();
            // List boxes show every item, so their appearance text is refreshed after any item
            // change, selected or not.
            if (FieldType == PdfFieldType.ListBox)
                UpdateAppearanceText();
        }

        /// <summary>
        /// Shifts each stored index at or after the insert point up by one so it still names the
        /// same item. Example: with I = [1, 3], inserting at 2 gives [1, 4], and inserting at 1
        /// gives [2, 4]. The value stays, because the same items remain selected.
        /// </summary>
        internal void UpdateItemIndexesAfterItemInsert(int itemIndex)
        {
            var indexes = IEntry;
            if (indexes != null)
            {
                for (int i = 0; i < indexes.Count; ++i)
                {
                    int index = ((PdfInteger)indexes[i, IEntryItemInfo]).Value;
                    if (index >= itemIndex)
                        indexes[i, IEntryItemInfo] = PdfInteger.Create(++index);
                }
            }
            if (FieldType == PdfFieldType.ListBox)
                UpdateAppearanceText();
        }

        /// <summary>
        /// Drops the index of the removed item and shifts later indexes down by one. Example: with
        /// I = [1, 3], removing item 1 gives [2]; a selected item went away, so the value is
        /// rebuilt.
        /// </summary>
        internal void UpdateItemIndexesAfterItemRemove(int itemIndex)
        {
            bool valueMayBeInvalid = false;
            var indexes = IEntry;
            if (indexes != null)
            {
                // Walking backward keeps RemoveAt from skipping the entry that slides into the
                // removed slot.
                for (int i = indexes.Count - 1; i >= 0; --i)
                {
                    int index = ((PdfInteger)indexes[i, IEntryItemInfo]).Value;
                    if (index == itemIndex)
                    {
                        indexes.RemoveAt(i);
                        if (!valueMayBeInvalid)
                            valueMayBeInvalid = true;
                    }
                    else if (index > itemIndex)
                    {
                        indexes[i, IEntryItemInfo] = PdfInteger.Create(--index);
                    }
                }
            }
            if (valueMayBeInvalid)
                UpdateValueAfterItemIndexesChange();
            if (FieldType == PdfFieldType.ListBox)
                UpdateAppearanceText();
        }

        internal IEnumerable<int> GetItemIndexes()
        {
            var indexes = IEntry;
            if (indexes != null)
            {
                for (int i = 0; i < indexes.Count; ++i)
                {
                    yield return ((PdfInteger)indexes[i, IEntryItemInfo]).Value;
                }
            }
        }

        internal int GetItemIndex(int index) => ((PdfInteger)IEntry[index, IEntryItemInfo]).Value;

        internal int GetItemIndexCount() => IEntry?.Count ?? 0;

        internal void InsertItemIndex(int itemIndex)
        {
            var indexes = IEntry;
            if (indexes == null)
                indexes = (IEntry = PdfArray.Create());

            int offset = 0;
            for (; offset < indexes.Count; ++offset)
            {
                if (((PdfInteger)indexes[offset, IEntryItemInfo]).Value > itemIndex)
                    break;
            }

            indexes.InsertValue(offset, IEntryItemInfo, PdfInteger.Create(itemIndex));
        }

        internal void RemoveItemIndex(int itemIndex)
        {
            var indexes = IEntry;
            for (int i = 0; i < indexes.Count; ++i)
            {
                if (((PdfInteger)indexes[i, IEntryItemInfo]).Value == itemIndex)
                {
                    indexes.RemoveAt(i);
                    break;
                }
            }

            if (indexes.Count == 0)
                IEntry = null;
        }

        internal void ClearItemIndexes() => IEntry = null;

        internal bool ContainsItemIndex(int itemIndex) => IndexOfItemIndex(itemIndex) >= 0;

        /// <summary>
        /// Linear search that stops as soon as a stored index exceeds the target, relying on
        /// ascending order. Example: with I = [1, 4, 6] and target 3, it reads 1, then 4, then the
        /// loop condition fails and -1 is returned.
        /// </summary>
        internal int IndexOfItemIndex(int itemIndex)
        {
            var indexes = IEntry;
            if (indexes != null)
            {
                for (int i = 0, value = 0; i < indexes.Count && value <= itemIndex; ++i)
                {
                    value = ((PdfInteger)indexes[i, IEntryItemInfo]).Value;
                    if (value == itemIndex)
                        return i;
                }
            }
            return -1;
        }

        /// <summary>
        /// An item counts as selected exactly when its index appears in I.
        /// </summary>
        internal bool GetSelected(int index) => ContainsItemIndex(index);

        internal void SetSelected(int index, bool value)
        {
            if (value != GetSelected(index))
            {
                SetSelectedCore(index, value);
                UpdateValueAfterItemIndexesChange();
            }
        }

        internal void ClearSelected()
        {
            // The value is recomputed even if nothing was selected before.
            ClearSelectedCore();
            UpdateValueAfterItemIndexesChange();
        }

        internal void UpdateItemIndexesAfterValueChange()
        {
            string[] selection = null;
            switch (Value)
            {
                case string st:
                {
                    selection = new[] { st };
                    break;
                }
                case string[] arr:
                {
                    selection = arr;
                    break;
                }
            }

            ClearItemIndexes();
            if (selection != null)
            {
                foreach (var value in selection)
                {
                    var itemIndex = GetItemIndex(value);
                    if (itemIndex >= 0)
                        InsertItemIndex(itemIndex);
                }
            }
            UpdateAppearanceText();
        }

        /// <summary>
        /// Returns the first item whose export value (its display value when it has no export
        /// value) equals exportValue by ordinal comparison, or -1; with duplicate export values the
        /// earliest item wins.
        /// </summary>
        private int GetItemIndex(string exportValue)
        {
            for (int i = 0; i < Items.Count; ++i)
            {
                if (string.Equals(GetItemExportValue(i), exportValue))
                    return i;
            }
            return -1;
        }

        internal string GetItemExportValue(int index)
        {
            var item = Items[index];
            // Items without an export value use their display text as the export value.
            return item.ExportValue ?? item.Value;
        }

        private void CloneMembersBeforeInsert(PdfChoiceField source)
        {
            var targetDocument = Document;
            if (targetDocument == source.Document)
            {
                OptEntry = source.OptEntry;
                IEntry = source.IEntry;
            }
            else
            {
                OptEntry = source.OptEntry?.Clone(targetDocument.cloneContext.GetOrClone);
                IEntry = source.IEntry?.Clone(targetDocument.cloneContext.GetOrClone);
            }
        }

        internal override void CloneMembersBeforeInsert(PdfField source)
        {
            base.CloneMembersBeforeInsert(source);
            CloneMembersBeforeInsert((PdfChoiceField)source);
        }

        private void CloneValueMembersBeforeInsert(PdfChoiceField source, PdfDocument document)
        {
            // Only container values such as arrays are cloned into the other document; strings and
            // other plain values are reused as they are.
            var value = source.VEntry;
            VEntry = value != null && value.IsContainer ? ((PdfBasicContainer)value).Clone(document.cloneContext.GetOrClone) : value;
            value = source.DVEntry;
            DVEntry = value != null && value.IsContainer ? ((PdfBasicContainer)value).Clone(document.cloneContext.GetOrClone) : value;
        }

        internal override void CloneValueMembersBeforeInsert(PdfField source)
        {
            // Copies within the same document go through the base implementation.
            var targetDocument = Document;
            if (targetDocument == source.Document)
                base.CloneValueMembersBeforeInsert(source);
            else
                CloneValueMembersBeforeInsert((PdfChoiceField)source, targetDocument);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OptEntryInfo = new PdfDictionaryEntryInfo("Opt", PdfValueTypes.Array, 453, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IEntryInfo = new PdfDictionaryEntryInfo("I", PdfValueTypes.Number | PdfValueTypes.Array, 453, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo IEntryItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 453, PdfValueOptions.Required);

        /// <summary>
        /// Adapter that gives the item collection its Opt array: reads resolve through inherited
        /// field values, and writes store into this field's own dictionary.
        /// </summary>
        private sealed class PdfChoiceFieldArrayProvider : IPdfArrayProvider
        {
            private readonly PdfChoiceField field;
            private readonly PdfDictionaryEntryInfo entryInfo;

            public static PdfChoiceFieldArrayProvider Create(PdfChoiceField field, PdfDictionaryEntryInfo entryInfo)
            {
                return new PdfChoiceFieldArrayProvider(field, entryInfo);
            }

            private PdfChoiceFieldArrayProvider(PdfChoiceField field, PdfDictionaryEntryInfo entryInfo)
            {
                this.field = field;
                this.entryInfo = entryInfo;
            }

            public PdfArray Array
            {
                get => (PdfArray)field.GetInheritableValue(entryInfo);
                set => field.FieldDictionary[entryInfo] = value;
            }
        }
    }
}
