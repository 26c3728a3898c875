/*
 * Ties the AIS graphics state entry to the DeviceIndependent.AlphaSource flag of a content format.
 * SetFormatDataValue pushes the state's value through PdfFormatHelper, the Get and Set methods
 * convert between the flag and PdfBoolean, and Equals and GetHashCode compare stored values.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class AIS: IPdfGraphicsStateEntryInfo { // AlphaSource 
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.AISEntryInfo; }
        }
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            // GetValueOrDefault passes the helper a default value, rather than null, when the
            // state leaves AIS unset.
            PdfFormatHelper.SetDeviceIndependentAlphaSource(provider, state.AIS.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return format.DeviceIndependent.AlphaSource ? PdfBoolean.True : PdfBoolean.False;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            format.DeviceIndependent.AlphaSource = ((PdfBoolean)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return ((PdfBoolean)x).Value == ((PdfBoolean)y).Value;
        }
        public int GetHashCode(PdfBasicObject obj) {
            return ((PdfBoolean)obj).GetHashCode();
        }
    }
}
