using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
    /// <summary>
    /// Represents a check box interactive form field.
    /// </summary>
    /// <seealso cref="PdfToggleButtonField"/>
    internal sealed class PdfCheckBoxField : PdfToggleButtonField
    {
        /// <summary>
        /// The interned name Yes, kept for use as a check box on-state name.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfName YesState = PdfName.Intern("Yes");

        internal static PdfCheckBoxField Create(PdfRectangle bounds)
        {
            PdfCheckBoxField field = new PdfCheckBoxField(PdfDictionary.Create());
            field.Initialize(bounds);
            return field;
        }

        static PdfCheckBoxField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary<PdfCheckBoxField>(
                    dictionary => new PdfCheckBoxField(dictionary)));
        }

        internal PdfCheckBoxField(PdfDictionary dictionary) : base(dictionary)
        {
        }

        /// <summary>
        /// Gets a <see cref="PdfFieldType"/> value representing the type of the field.
        /// </summary>
        /// <value>
        /// Always returns an enum value <see cref="PdfFieldType.CheckBox"/>.
        /// </value>
        public override PdfFieldType FieldType
        {
            get { return PdfFieldType.CheckBox; }
        }

        /// <summary>
        /// Gets or sets a value selecting this control.
        /// <value>The <see cref="string"/> object containing any characters; otherwise, <see langword="null"/>.</value>
        /// </summary>
        /// <exception cref="ArgumentException">An empty string or <see langword="null"/> is specified in a setter.</exception>
        public string? ExportValue
        {
            // Null when no export value is set.
            get { return AppearanceExportValue?.ToString(); }
            [param: DisallowNull]
            set
            {
                // Null or empty is rejected because the value becomes a PDF name that selects the
                // on state.
                if (string.IsNullOrEmpty(value))
                    throw new ArgumentException("Argument cannot be null or empty.");

                // The name is created only when the value differs from the current one, so setting
                // the same string twice leaves the stored name untouched.
                if (!string.Equals(value, ExportValue))
                    AppearanceExportValue = PdfName.Create(value);
            }
        }

        /// <summary>
        /// Always false for check boxes. This differs from toggle button fields whose checked state
        /// is independent.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override bool CheckedIndependently
        {
            get { return false; }
        }

        /// <summary>
        /// A clone is a new check box with the given bounds. It does not copy the export value or
        /// state.
        /// </summary>
        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            return Create(bounds);
        }
    }
}
