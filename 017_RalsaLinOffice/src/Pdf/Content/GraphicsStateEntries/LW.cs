/*
 * Maps the graphics-state line width entry onto a content format's stroke width and back.
 * SetFormatDataValue passes the state's LW to PdfFormatHelper. GetFormatValue and SetFormatValue
 * convert between the stroke width and a PdfNumber.
 */
using System.Drawing.Drawing2D;

using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    /// <summary>
    /// Provides a value object for PDF graphics state entries of <see cref="PdfGraphicsState.LWEntryInfo"/>.
    /// </summary>
    internal sealed class LW : IPdfGraphicsStateEntryInfo {
        #region IPdfGraphicsStateEntryInfo Members

        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.LWEntryInfo; }
        }

        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            // An unset LW becomes the default value of its type here instead of being skipped.
            PdfFormatHelper.SetStrokeWidth(provider, state.LW.GetValueOrDefault(), true);
        }
        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            return PdfNumber.Create(format.Stroke.Width);
        }
        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            format.Stroke.Width = ((PdfNumber)value).Value;
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            // Equals and GetHashCode both go through PdfDoubleComparer.Default, so widths it
            // counts as equal also hash alike, as dictionary and set lookups require.
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
        }
        public int GetHashCode(PdfBasicObject obj) {
            return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
        }

        #endregion
    }
}
