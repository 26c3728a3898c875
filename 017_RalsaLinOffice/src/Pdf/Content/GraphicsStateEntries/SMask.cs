/*
 * Ties the SMask graphics state entry to the DeviceIndependent.SoftMask of a content format. The
 * mask stays a PdfBasicObject end to end: the format stores and returns the same object, and
 * comparison and hashing defer to that object.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class SMask: IPdfGraphicsStateEntryInfo { // SoftMask
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.SMaskEntryInfo; }
        }
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            // No GetValueOrDefault is applied, so state.SMask reaches the helper exactly as
            // stored.
            PdfFormatHelper.SetDeviceIndependentSoftMask(provider, state.SMask, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return format.DeviceIndependent.SoftMask;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            format.DeviceIndependent.SoftMask = value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return x.Equals(y);
        }
        public int GetHashCode(PdfBasicObject obj) {
            return obj.GetHashCode();
        }
    }
}
