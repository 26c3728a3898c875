/*
 * Maps the TK graphics state entry onto the Text.Knockout flag of a content format.
 * SetFormatDataValue passes the state's value to PdfFormatHelper.SetTextKnockout, the flag is
 * exchanged as the shared PdfBoolean True and False objects, and Equals compares their boolean
 * values.
 */
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class TK: IPdfGraphicsStateEntryInfo { // TK(TextKnockout)
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.TKEntryInfo; }
        }
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            // GetValueOrDefault turns an unset TK into a default value before it reaches the
            // helper.
            PdfFormatHelper.SetTextKnockout(provider, state.TK.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return format.Text.Knockout ? PdfBoolean.True : PdfBoolean.False;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            format.Text.Knockout = ((PdfBoolean)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return ((PdfBoolean)x).Value == ((PdfBoolean)y).Value;
        }
        public int GetHashCode(PdfBasicObject obj) {
            return ((PdfBoolean)obj).GetHashCode();
        }
    }
}
