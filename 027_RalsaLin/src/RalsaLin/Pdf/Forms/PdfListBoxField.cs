/*
 * A list-box form field whose stored value is either one PDF string or an array of strings, kept
 * in step with a list of selected row indexes. Reading Value turns the stored object into a .NET
 * string or string array, and writing it stores through SetValue and then recomputes the indexes.
 * Changing indexes, as when multiple selection is switched off, goes the other way:
 * UpdateValueAfterItemIndexesChange rebuilds the value from the items' export values. TopIndex
 * reads and writes the TI entry and defaults to 0.
 */
namespace RalsaLin.Pdf.Forms
{
    using System.Diagnostics;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Annotations;
    using Objects;

    internal sealed class PdfListBoxField : PdfChoiceField
    {
        /// <summary>
        /// Describes the numeric TI entry; TopIndex reads it through GetInheritableValue but writes
        /// it straight into this field's own dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TIEntryInfo
            = new PdfDictionaryEntryInfo("TI", PdfValueTypes.Number, 453, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Created on first access of SelectedIndices and reused afterwards; it wraps Items rather
        /// than holding its own copy.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfChoiceFieldSelectedIndexCollection selectedIndices;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfChoiceFieldSelectedItemCollection selectedItems;

        internal static PdfListBoxField Create(PdfRectangle bounds)
        {
            var field = new PdfListBoxField(PdfDictionary.Create());
            field.Initialize(bounds);
            return field;
        }

        /// <summary>
        /// Registers a factory so that dictionaries read from a document are wrapped as
        /// PdfListBoxField; the static constructor runs once, before first use of the type.
        /// </summary>
        static PdfListBoxField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary
                (dictionary => new PdfListBoxField(dictionary)));
        }

        internal PdfListBoxField(PdfDictionary dictionary) : base(dictionary) { }

        public override PdfFieldType FieldType => PdfFieldType.ListBox;

        /// <summary>
        /// Routes the base's untyped value through the typed Value property, so a write made
        /// through the base also refreshes the selected indexes.
        /// </summary>
        private protected override object ValueCore
        {
            get { return Value; }
            set { Value = value; }
        }

        public new object Value
        {
            get
            {
                // A lone string comes back as string; an array comes back as string[], e.g. an
                // array holding "A" and "B" gives {"A","B"}; each element must be a PdfString for
                // the cast to hold.
                switch (base.ValueCore)
                {
                case PdfString value:
                    return value.ToString();
                case PdfArray value:
                    return value.Select(item => ((PdfString)item).ToString()).ToArray();
                default:
                    return null;
                }
            }
            set
            {
                // The value is stored first, because the index update reads the value that is now
                // in place.
                SetValue(value);
                UpdateItemIndexesAfterValueChange();
            }
        }

        internal override string Text
        {
            get
            {
                // Joins each item's Value with a carriage return, e.g. items "a" and "b" give
                // "a\rb"; the setter ignores what is written.
                var builder = StringBuilderCache.Acquire();
                foreach (var item in Items)
                {
                    builder.Append(item.Value).Append('\r');
                }
                // Drops the trailing separator; with no items nothing is removed and the result is
                // empty.
                if (builder.Length > 0)
                {
                    builder.Length--;
                }
                return StringBuilderCache.ReleaseAndToString(builder);
            }
            set { }
        }

        public bool MultipleSelection
        {
            get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.MultiSelect); }
            set
            {
                if (MultipleSelection != value)
                {
                    // Going from multiple to single selection with more than one row selected
                    // keeps only the first index, e.g. indexes [3, 5] become [3], and the value
                    // becomes item 3's export value.
                    if (MultipleSelection && !value && GetItemIndexCount() > 1)
                    {
                        var index0 = GetItemIndex(0);
                        ClearItemIndexes();
                        InsertItemIndex(index0);
                        UpdateValueAfterItemIndexesChange();
                    }
                    // The flag is written after the trimming, so the index list already satisfies
                    // single selection when the flag changes.
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.MultiSelect, value);
                    Appearance.OnChanged();
                }
            }
        }

        public ICollection<int> SelectedIndices =>
            selectedIndices ?? (selectedIndices = new PdfChoiceFieldSelectedIndexCollection(Items));

        public ICollection<PdfChoiceFieldItem> SelectedItems =>
            selectedItems ?? (selectedItems = new PdfChoiceFieldSelectedItemCollection(Items));

        public int TopIndex
        {
            get { return ((PdfInteger)this.GetInheritableValue(TIEntryInfo))?.Value ?? 0; }
            set
            {
                // Compared before the write, so the appearance is refreshed only on a real change.
                var changed = TopIndex != value;
                var dictionary = FieldDictionary;
                var info = TIEntryInfo;
                // Valid range is 0 to Items.Count - 1; with no items every value throws, even
                // though the getter still returns 0.
                if (value < 0 || value >= Items.Count)
                {
                    throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, Items.Count - 1));
                }
                dictionary[info] = PdfInteger.Create(value);
                if (changed) { Appearance.OnChanged(); }
            }
        }

        /// <summary>
        /// Selecting adds the row to the index list (replacing any earlier row when multiple
        /// selection is off) and deselecting removes it; the display text is refreshed after each change.
        /// </summary>
        private protected override void SetSelectedCore(int index, bool value)
        {
            if (value)
            {
                // In single-selection mode the earlier row is cleared first, so at most one index
                // remains.
                if (!MultipleSelection) { ClearItemIndexes(); }
                InsertItemIndex(index);
            }
            else
            {
                RemoveItemIndex(index);
            }
            UpdateAppearanceText();
        }

        private protected override void ClearSelectedCore()
        {
            ClearItemIndexes();
            UpdateAppearanceText();
        }

        private protected override void UpdateValueAfterItemIndexesChange()
        {
            var itemIndexCount = GetItemIndexCount();
            // Zero indexes store no value, one stores a single string, and more store an array in
            // index-list order, e.g. indexes [1, 4] give the export values of items 1 and 4.
            switch (itemIndexCount)
            {
            case 0:
                SetValue(null);
                break;
            case 1:
                SetValue(GetItemExportValue(GetItemIndex(0)));
                break;
            default:
                var itemExportValues = new string[itemIndexCount];
                for (var i = 0; i < itemIndexCount; i++)
                {
                    itemExportValues[i] = GetItemExportValue(GetItemIndex(i));
                }
                SetValue(itemExportValues);
                break;
            }
        }

        internal void SetValue(object value)
        {
            // Only string and string[] are stored; any other type, null included, sets the value
            // to null.
            switch (value)
            {
            case string value0:
                base.ValueCore = PdfString.Create(value0);
                break;
            case string[] value0:
                base.ValueCore = PdfArray.Create(value0.Select(item => PdfString.Create(item)));
                break;
            default:
                base.ValueCore = null;
                break;
            }
        }

        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            // Builds a new list box from a fresh dictionary at the given bounds instead of copying
            // this field's dictionary.
            return PdfListBoxField.Create(bounds);
        }
    }
}
