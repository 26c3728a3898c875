/*
 * Ties the BM graphics state entry to the DeviceIndependent.BlendMode of a content format. The
 * value stays a PdfBasicObject throughout: it goes to PdfFormatHelper, is stored and returned as
 * is, and is compared with the object's own Equals and GetHashCode.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class BM: IPdfGraphicsStateEntryInfo { // BlendMode
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.BMEntryInfo; }
        }

        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            // Unlike the alpha entries, state.BM is passed on without GetValueOrDefault.
            PdfFormatHelper.SetDeviceIndependentBlendMode(provider, state.BM, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return format.DeviceIndependent.BlendMode;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            format.DeviceIndependent.BlendMode = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return x.Equals(y);
        }
        public int GetHashCode(PdfBasicObject obj) {
            return obj.GetHashCode();
        }
    }
}
