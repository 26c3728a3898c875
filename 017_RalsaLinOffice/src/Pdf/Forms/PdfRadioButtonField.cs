using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;




namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfRadioButtonField : PdfToggleButtonField
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const string ChoicePrefix = "Choice";

        internal static PdfRadioButtonField Create(PdfRectangle bounds)
        {
            var result = new PdfRadioButtonField(PdfDictionary.Create());
            result.Initialize(bounds);

            return result;
        }

        static PdfRadioButtonField()
        {
            // Registers a factory so existing dictionaries can be wrapped as radio button fields.
            _ = PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfRadioButtonField>(dictionary => new PdfRadioButtonField(dictionary)));
        }

        internal PdfRadioButtonField(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        /// <inheritdoc />
        private protected override void Initialize(PdfRectangle bounds)
        {
            base.Initialize(bounds);

            // Without the Radio flag the field would be treated as a checkbox.
            FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Radio, true);
            // Radio groups must not allow the on button to be switched off by clicking it again.
            NoToggleToOff = true; // this makes no sense for checkboxes, but this is the required PDF behavior for radios
        }

        /// <inheritdoc />
        public override PdfFieldType FieldType => PdfFieldType.RadioButton;

        /// <summary>
        ///   Gets or set a value indicating the export value of the
        ///   current selected child field.
        /// </summary>
        public string? Choice
        {
            get => AppearanceExportValue?.ToString();

            [param: DisallowNull]
            set
            {
                // An empty choice is rejected because it cannot name a button state.
                if (String.IsNullOrEmpty(value))
                    throw new ArgumentException("Argument cannot be null or empty.");

                // Written only when different, so the current appearance value is not needlessly
                // replaced.
                if (!String.Equals(value, Choice))
                    AppearanceExportValue = PdfName.Create(value);
            }
        }

        /// <summary>
        ///   Gets or sets a value indicating whether radio buttons having the
        ///   same value are turned on or off in unison.
        /// </summary>
        /// <remarks>
        ///   <para>
        ///     PDF 2.0 remarks that because this behavior conflicts with the established
        ///     convention in most existing interactive PDF processors, new PDF files
        ///     should avoid relying on it; files cannot specify the desired behavior, and PDF
        ///     processors should ignore it and behave as if the value is set to <see langword="false"/>.
        ///   </para>
        /// </remarks>
        public bool SelectedInUnison
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.RadiosInUnison);
            set
            {
                if (SelectedInUnison != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.RadiosInUnison, value);
                    // Changing the unison flag changes how buttons sharing a value behave, so
                    // appearance export values are recomputed for the current choice.
                    UpdateAppearanceExportValues(AppearanceExportValue);
                }
            }
        }

        /// <inheritdoc />
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override bool CheckedIndependently => !SelectedInUnison;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool NoToggleToOff
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.NoToggleToOff);
            set => FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.NoToggleToOff, value);
        }

        /// <inheritdoc />
        private protected override bool IgnoreSwitchStates(bool value)
        {
            // With NoToggleToOff set, requests to switch off are ignored so one button stays on.
            if (NoToggleToOff && !value)
                return true;

            return base.IgnoreSwitchStates(value);
        }

        /// <inheritdoc />
        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);
    }
}
