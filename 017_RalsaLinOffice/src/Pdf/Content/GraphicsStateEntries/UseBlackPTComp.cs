/*
 * Ties the UseBlackPTComp graphics state entry to the DeviceIndependent.BlackPointCompensation of
 * a content format, where the value is held as a PdfName. The state's value goes to
 * PdfFormatHelper unchanged, and the Get and Set methods pass the name straight through.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class UseBlackPTComp: IPdfGraphicsStateEntryInfo {
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.UseBlackPTCompEntryInfo; }
        }

        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            PdfFormatHelper.SetDeviceIndependentBlackPointCompensation(provider, state.UseBlackPTComp, true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return format.DeviceIndependent.BlackPointCompensation;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            // A value that is not a PdfName throws InvalidCastException here, so this entry
            // accepts only names.
            format.DeviceIndependent.BlackPointCompensation = (PdfName)value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return ((PdfName)x).Equals((PdfName)y);
        }
        public int GetHashCode(PdfBasicObject obj) {
            return obj.GetHashCode();
        }
    }
}
