/*
 * Wraps form field dictionaries of unrecognized type and reports the Unknown field type. The
 * static constructor registers a factory so dictionaries can be wrapped as this class. The
 * appearance is created lazily on first access and then reused. CreateClone returns null, so
 * callers get no copy of such a field.
 */
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfUnknownField : PdfField
    {
        #region Object model

        static PdfUnknownField()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
                (dictionary) => new PdfUnknownField(dictionary)));
        }

        internal PdfUnknownField(RalsaLin.Pdf.Objects.PdfDictionary dictionary) : base(dictionary)
        {
        }

        #endregion

        #region PDF data

        public override PdfFieldType FieldType => PdfFieldType.Unknown;

        #endregion

        #region Appearance

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfUnknownFieldAppearance appearance = null;

        private protected override PdfAppearance AppearanceCore =>
            this.appearance ?? (this.appearance = new PdfUnknownFieldAppearance(this));

        #endregion

        #region Cloning

        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => null;

        #endregion
    }
}
