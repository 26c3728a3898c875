/*
 * Maps the ca graphics state entry onto the Fill.Opacity of a content format, mirroring CA on the
 * fill side. SetFormatDataValue hands the state's value to PdfFormatHelper.SetFillAlpha, and
 * opacity is exchanged as a PdfNumber. Numbers are compared and hashed through
 * PdfDoubleComparer.Default, so equality and hashing agree.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class ca: IPdfGraphicsStateEntryInfo { // ca(Alpha constant, nostroking operations)
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.caEntryInfo; }
        }
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            // GetValueOrDefault passes the helper a default value when the state leaves ca unset.
            PdfFormatHelper.SetFillAlpha(provider, state.ca.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return PdfNumber.Create(format.Fill.Opacity);
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            format.Fill.Opacity = ((PdfNumber)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
        }
        public int GetHashCode(PdfBasicObject obj) {
            return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
        }
    }
}
