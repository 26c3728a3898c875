/*
 * Models a check box as a toggle-button field. Create wraps a new dictionary and initializes it at
 * the given bounds. The static constructor registers a factory so dictionaries can be wrapped as
 * this class. ExportValue exposes the on-state name kept in the base class's AppearanceExportValue
 * as a string, and CheckedIndependently reports false to the base class.
 */
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Annotations;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfCheckBoxField : PdfToggleButtonField
    {
        #region Static members

        internal static PdfCheckBoxField Create(PdfRectangle bounds)
        {
            var result = new PdfCheckBoxField(PdfDictionary.Create());
            result.Initialize(bounds);
            return result;
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal static readonly PdfName YesState = PdfName.Intern("Yes");

        #endregion

        #region Object model

        static PdfCheckBoxField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
                (dictionary) => new PdfCheckBoxField(dictionary)));
        }

        internal PdfCheckBoxField(RalsaLin.Pdf.Objects.PdfDictionary dictionary) : base(dictionary)
        {
        }

        #endregion

        #region Data

        public override PdfFieldType FieldType => PdfFieldType.CheckBox;

        public string ExportValue
        {
            // Yields null when the base class holds no export value.
            get => this.AppearanceExportValue?.ToString();
            [param: System.Diagnostics.CodeAnalysis.DisallowNull]
            set
            {
                // Null and empty strings are rejected with ArgumentException, so an export name
                // always has at least one character.
                if (string.IsNullOrEmpty(value))
                    throw new System.ArgumentException("Argument cannot be null or empty.");
                // The comparison is ordinal. Setting the current value again writes nothing, so no
                // new PdfName is assigned.
                if (!string.Equals(value, this.ExportValue))
                    this.AppearanceExportValue = PdfName.Create(value);
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private protected override bool CheckedIndependently => false;

        #endregion

        #region Cloning

        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);

        #endregion
    }
}
