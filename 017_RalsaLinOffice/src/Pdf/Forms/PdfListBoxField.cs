/*
 * Wraps a PDF list box field dictionary and keeps three views of the selection consistent: the
 * stored value (one string, an array of strings, or nothing), the set of selected item indexes,
 * and the appearance. Setting Value stores it and then recomputes the indexes. Changing the
 * selection through SetSelectedCore or ClearSelectedCore updates the indexes and the appearance
 * text. UpdateValueAfterItemIndexesChange rewrites the stored value from the indexes. TopIndex and
 * MultipleSelection read and write the field dictionary directly.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;




namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfListBoxField : PdfChoiceField
    {
        /// <summary>
        ///   Returns the entry info for <see cref="TopIndex" />.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TIEntryInfo;

        /// <summary>
        /// Created on first access to SelectedIndices over Items and cached, so every later call
        /// returns the same instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfChoiceFieldSelectedIndexCollection? selectedIndices;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfChoiceFieldSelectedItemCollection? selectedItems;

        /// <summary>
        /// A new field starts from an empty dictionary; Initialize must run before the instance is
        /// returned so that the bounds are applied.
        /// </summary>
        internal static PdfListBoxField Create(PdfRectangle bounds)
        {
            var result = new PdfListBoxField(PdfDictionary.Create());
            result.Initialize(bounds);

            return result;
        }

        static PdfListBoxField()
        {
            TIEntryInfo = new PdfDictionaryEntryInfo("TI",
                                                     PdfValueTypes.Number,
                                                     453,
                                                     PdfVersion.PDF_1_0,
                                                     PdfValueOptions.Optional,
                                                     null);

            // Registers a factory that wraps an existing dictionary in a PdfListBoxField; the
            // registration result is discarded.
            _ = PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfListBoxField>(dictionary => new PdfListBoxField(dictionary)));
        }

        internal PdfListBoxField(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        /// <inheritdoc />
        public override PdfFieldType FieldType => PdfFieldType.ListBox;

        /// <inheritdoc />
        private protected override object? ValueCore
        {
            // Routing the base property through Value means callers of the base property get the
            // string conversion on read and the index update on write.
            get => Value;
            set => Value = value;
        }

        /// <summary>
        ///   Gets or sets the value of the field.
        /// </summary>
        public object? Value
        {
            // A single PdfString becomes a string and a PdfArray becomes a string[]; each array
            // element is cast to PdfString. Any other stored object reads as null.
            get => base.ValueCore switch
            {
                        PdfString string_ => string_.ToString(),
                        PdfArray array => array.Select(item => ((PdfString)item).ToString()).ToArray(),
                        _ => null,
                    };

            set
            {
                // The value is stored first so that UpdateItemIndexesAfterValueChange recomputes
                // the selected indexes from the new value.
                SetValue(value);
                UpdateItemIndexesAfterValueChange();
            }
        }

        /// <inheritdoc />
        internal override string Text
        {
            get
            {
                // Joins the item values with '\r' and drops the trailing separator; for example,
                // items "A" and "B" give "A\rB", and no items give an empty string.
                var builder = StringBuilderCache.Acquire(16);

                foreach (var item in Items)
                    builder.Append(item.Value).Append('\r');

                if (builder.Length > 0)
                    builder.Length--;

                return StringBuilderCache.ReleaseAndToString(builder);
            }

            // The text is always derived from Items, so an assigned value is discarded.
            set => _ = value; // nothing to do...
        }

        /// <summary>
        ///   Gets a value indicating whether the list box
        ///   allows multiple selection.
        /// </summary>
        public bool MultipleSelection
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.MultiSelect);

            set
            {
                if (MultipleSelection != value)
                {
                    // if multiple selection was enabled and is being
                    // disabled, only keep the first selected item
                    if (MultipleSelection &&
                        value is false &&
                        GetItemIndexCount() > 1)
                    {
                        // Turning multiple selection off keeps only index 0 of the index list; for
                        // example, [2, 5] becomes [2], and the value becomes item 2's export
                        // value.
                        var first = GetItemIndex(0);
                        ClearItemIndexes();
                        InsertItemIndex(first);

                        UpdateValueAfterItemIndexesChange();
                    }

                    // The flag is written after any trimming, and the appearance is refreshed only
                    // when the setting actually changed.
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.MultiSelect, value);
                    Appearance.OnChanged();
                }
            }
        }

        /// <summary>
        ///   Gets a collection holding the indices of the selected items.
        /// </summary>
        public ICollection<int> SelectedIndices => selectedIndices ??= new PdfChoiceFieldSelectedIndexCollection(Items);

        /// <summary>
        ///   Gets a collection holding the selected items.
        /// </summary>
        public ICollection<PdfChoiceFieldItem> SelectedItems => selectedItems ??= new PdfChoiceFieldSelectedItemCollection(Items);

        /// <summary>
        ///   Gets or sets the index of the first visible item.
        /// </summary>
        public int TopIndex
        {
            // Reads TI, possibly inherited from a parent field, and falls back to 0 when it is
            // absent.
            get => ((PdfInteger?)GetInheritableValue(TIEntryInfo))?.Value ?? 0;

            set
            {
                // The old value is compared before the write so that the appearance is invalidated
                // only on a real change.
                bool invalidate = TopIndex != value;
                var ti = FieldDictionary;
                var entryInfo = TIEntryInfo;

                // The unsigned comparison rejects negative values and values at or past Count in a
                // single test: -1 becomes 4294967295. With no items, every value throws.
                if (unchecked((uint)value) >= unchecked((uint)Items.Count))
                    throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, Items.Count - 1));

                ti[entryInfo] = PdfInteger.Create(value);

                if (invalidate)
                    Appearance.OnChanged();
            }
        }

        /// <inheritdoc />
        private protected override void SetSelectedCore(int index, bool value)
        {
            if (value)
                InsertItemIndex(index);
            else
                RemoveItemIndex(index);

            // Selecting or deselecting an item refreshes the displayed text right away.
            UpdateAppearanceText();
        }

        /// <inheritdoc />
        private protected override void ClearSelectedCore()
        {
            ClearItemIndexes();
            UpdateAppearanceText();
        }

        /// <inheritdoc />
        private protected override void UpdateValueAfterItemIndexesChange()
        {
            // The index count chooses the value's shape: 0 clears it, 1 stores one export value,
            // and more store an array; for example, indexes [1, 3] store two export values.
            var count = GetItemIndexCount();

            if (count is 0)
                SetValue(null);
            else if (count is 1)
                SetValue(GetItemExportValue(GetItemIndex(0)));
            else
            {
                var values = new string[count];
                for (var i = 0; i < values.Length; i++)
                    values[i] = GetItemExportValue(GetItemIndex(i));

                SetValue(values);
            }
        }

        internal void SetValue(object? value)
        {
            switch (value)
            {
                case String stringValue:
                    base.ValueCore = PdfString.Create(stringValue);
                    break;

                case String[] valueArray:
                    base.ValueCore = PdfArray.Create(valueArray.Select(item => PdfString.Create(item)));
                    break;

                case null:
                    base.ValueCore = null;
                    break;

                // Any value other than a string or a string[] clears the stored value instead of
                // throwing.
                default:
                    base.ValueCore = null;
                    break;
            }
        }

        /// <summary>
        /// The clone is a new, empty list box at the given bounds, built from a fresh dictionary.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);
    }
}
