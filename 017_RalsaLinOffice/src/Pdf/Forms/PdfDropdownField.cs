/*
 * Implements the single-selection drop-down choice field: its value is one string, kept in step
 * with at most one selected item index. Selecting an item replaces any earlier selection and sets
 * the value to that item's export value. Assigning Value matches it back to an item by export
 * value. A value that matches no item stays stored while no item is selected.
 */
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfDropdownField : PdfChoiceField
    {
        internal static PdfDropdownField Create(PdfRectangle bounds)
        {
            var field = new PdfDropdownField(PdfDictionary.Create());
            field.Initialize(bounds);
            return field;
        }

        /// <summary>
        /// Registers a factory with the object layer so that dictionaries can be wrapped as
        /// PdfDropdownField instances.
        /// </summary>
        static PdfDropdownField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary((dictionary) => new PdfDropdownField(dictionary)));
        }

        internal PdfDropdownField(PdfDictionary dictionary) : base(dictionary) { }

        private protected override void Initialize(PdfRectangle bounds)
        {
            base.Initialize(bounds);
            // The Combo flag marks the field as a drop-down rather than a list box.
            FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Combo, true);
        }

        public override PdfFieldType FieldType => PdfFieldType.Dropdown;

        private protected override object ValueCore
        {
            get => Value;
            // The untyped route casts to string, so only strings or null can be assigned through
            // it.
            set => Value = (string)value;
        }

        public string Value
        {
            get => ((PdfString)base.ValueCore)?.ToString();
            // Stores the value first, then derives the selection from it by export value.
            set
            {
                SetValue(value);
                UpdateItemIndexesAfterValueChange();
            }
        }

        public bool Required
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Required);
            set => FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Required, value);
        }

        internal override string Text
        {
            // Shows the selected item's display text, or null when no item is selected;
            // assignments are ignored.
            get => SelectedItem?.Value;
            set { }
        }

        public bool AllowCustomText
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Edit);
            set
            {
                if (AllowCustomText != value)
                {
                    // Turning off custom text clears a value that has no selected item behind it,
                    // since such a value could only have come from typed text.
                    if (AllowCustomText && !value && IEntry == null && Value != null)
                        Value = null;
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Edit, value);
                }
            }
        }

        public bool CheckSpelling
        {
            get => !PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.DoNotSpellCheck);
            set
            {
                if (CheckSpelling != value)
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.DoNotSpellCheck, !value);
            }
        }

        private protected override void SetSelectedCore(int index, bool value)
        {
            if (value)
            {
                ClearItemIndexes();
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
            // Example: with I = [2] and item 2 being ("Red", "r"), the value becomes "r"; an empty
            // I, or one with more than one index, clears the value.
            switch (GetItemIndexCount())
            {
                case 0:
                {
                    SetValue(null);
                    break;
                }
                case 1:
                {
                    SetValue(GetItemExportValue(GetItemIndex(0)));
                    break;
                }
                default:
                {
                    SetValue(null);
                    break;
                }
            }
        }

        internal void SetValue(string value)
        {
            base.ValueCore = PdfString.CreateOrNull(value);
        }

        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            // Returns a fresh drop-down with the given bounds, without items or a value.
            return Create(bounds);
        }
    }
}
