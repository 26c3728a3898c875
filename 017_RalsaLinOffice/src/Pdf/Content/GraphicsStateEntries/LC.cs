/*
 * Maps the graphics-state line cap entry onto a content format's stroke line cap and back.
 * SetFormatDataValue passes the state's LC to PdfFormatHelper. GetFormatValue and SetFormatValue
 * convert between PdfLineCap and a PdfInteger by casting its integer value.
 */
using System.Drawing.Drawing2D;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    /// <summary>
    /// Provides a value object for PDF graphics state entries of <see cref="PdfGraphicsState.LCEntryInfo"/>.
    /// </summary>
    internal sealed class LC : IPdfGraphicsStateEntryInfo {
        #region IPdfGraphicsStateEntryInfo Members

        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.LCEntryInfo; }
        }

        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            // An unset LC becomes the default value of its type here instead of being skipped.
            PdfFormatHelper.SetStrokeLineCap(provider, state.LC.GetValueOrDefault(), true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return PdfInteger.Create((int)format.Stroke.LineCap);
        }
        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            format.Stroke.LineCap = (PdfLineCap)((PdfInteger)value).Value;
        }

        /// <summary>
        /// Both operands are cast to PdfInteger, so any other object type throws. Entries compare
        /// by integer value, and GetHashCode uses that same integer so equal entries hash alike.
        /// </summary>
        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            return ((PdfInteger)x).Value == ((PdfInteger)y).Value;
        }
        public int GetHashCode(PdfBasicObject obj) {
            return ((PdfInteger)obj).Value;
        }

        #endregion
    }
}
