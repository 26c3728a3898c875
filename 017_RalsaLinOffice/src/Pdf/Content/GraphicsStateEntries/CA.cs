/*
 * Maps the CA graphics state entry onto the Stroke.Opacity of a content format. SetFormatDataValue
 * passes the state's value to PdfFormatHelper.SetStrokeAlpha, and the Get and Set methods wrap and
 * unwrap the opacity as a PdfNumber. Equals and GetHashCode both go through
 * PdfDoubleComparer.Default, so the pair stays consistent.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class CA: IPdfGraphicsStateEntryInfo { // CA(Alpha constant, stroking operations)
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.CAEntryInfo; }
        }
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            PdfFormatHelper.SetStrokeAlpha(provider, state.CA.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return PdfNumber.Create(format.Stroke.Opacity);
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            // Any object other than a PdfNumber throws InvalidCastException here.
            format.Stroke.Opacity = ((PdfNumber)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
        }
        public int GetHashCode(PdfBasicObject obj) {
            return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
        }
    }
}
