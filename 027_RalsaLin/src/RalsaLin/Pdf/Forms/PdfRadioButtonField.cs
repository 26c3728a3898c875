/*
 * A radio-button field built on the toggle-button base. A newly created field gets the Radio and
 * NoToggleToOff flags; dictionaries read from a document are wrapped by the factory registered in
 * the static constructor and keep their own flags. Choice reads and writes the appearance export
 * value as a PDF name. SelectedInUnison flips its flag and then reapplies the current export value
 * through UpdateAppearanceExportValues.
 */
namespace RalsaLin.Pdf.Forms
{
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Annotations;
    using Objects;

    internal sealed class PdfRadioButtonField : PdfToggleButtonField
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const string ChoicePrefix = "Choice";

        internal static PdfRadioButtonField Create(PdfRectangle bounds)
        {
            var field = new PdfRadioButtonField(PdfDictionary.Create());
            field.Initialize(bounds);
            return field;
        }

        static PdfRadioButtonField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
                dictionary => new PdfRadioButtonField(dictionary)));
        }

        internal PdfRadioButtonField(PdfDictionary dictionary) : base(dictionary) { }

        private protected override void Initialize(PdfRectangle bounds)
        {
            // The flags are applied after base setup and only on this creation path.
            base.Initialize(bounds);
            FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Radio, true);
            NoToggleToOff = true;
        }

        public override PdfFieldType FieldType => PdfFieldType.RadioButton;

        public string Choice
        {
            get { return AppearanceExportValue?.ToString(); }
            [param: DisallowNull]
            set
            {
                // A PDF name is built from the text, so null and empty are rejected up front.
                if (string.IsNullOrEmpty(value))
                {
                    throw new System.ArgumentException("Argument cannot be null or empty.");
                }
                // Writing the same text again leaves the export value untouched.
                if (!string.Equals(value, Choice))
                {
                    AppearanceExportValue = PdfName.Create(value);
                }
            }
        }

        public bool SelectedInUnison
        {
            get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.RadiosInUnison); }
            set
            {
                if (SelectedInUnison != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.RadiosInUnison, value);
                    UpdateAppearanceExportValues(AppearanceExportValue);
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override bool CheckedIndependently => !SelectedInUnison;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool NoToggleToOff
        {
            get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.NoToggleToOff); }
            set { FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.NoToggleToOff, value); }
        }

        private protected override bool IgnoreSwitchStates(bool value)
        {
            // While the flag is set, only requests to turn the button off are ignored; all other
            // cases defer to the base rule.
            if (NoToggleToOff && !value)
            {
                return true;
            }
            return base.IgnoreSwitchStates(value);
        }

        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            return PdfRadioButtonField.Create(bounds);
        }
    }
}
