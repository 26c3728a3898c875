using RalsaLin.Pdf.Content.GraphicsStateEntries;
using RalsaLin.Pdf.Helpers;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries
{
    /// <summary>
    /// Implements see non-stroking alpha constant.
    /// </summary>
    internal sealed class FillAlphaEntry : IPdfGraphicsStateEntryInfo
    {
        /// <summary>
        /// Gets <see cref="PdfDictionaryEntryInfo"/>.
        /// </summary>
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.caEntryInfo;

        /// <summary>
        /// Sets a value to a format.
        /// </summary>
        /// <param name="provider">Format data provider.</param>
        /// <param name="state">Graphics state.</param>
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // The ! only quiets the compiler. A null ca reaches the helper as the type's default
            // value, so this should be called only when ca is set. The true flag is passed through
            // unchanged.
            PdfFormatHelper.SetFillAlpha(provider, state.ca!.GetValueOrDefault(), true);
        }

        /// <summary>
        /// Gets <see cref="PdfNumber"/> from <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <returns>The value.</returns>
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // Opacity is wrapped as it stands, with no range check, so any value held by the
            // format is written back.
            return PdfNumber.Create(format.Fill.Opacity);
        }

        /// <summary>
        /// Sets <see cref="PdfNumber"/> to <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <param name="value">Value.</param>
        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            // A value that is not a PdfNumber throws InvalidCastException here, so callers must
            // pass a number.
            format.Fill.Opacity = ((PdfNumber)value).Value;
        }

        /// <summary>
        /// Determines whether two values are equal.
        /// </summary>
        /// <param name="x">First value.</param>
        /// <param name="y">Second value.</param>
        /// <returns>true if values are equal; false otherwise.</returns>
        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Compares through PdfDoubleComparer rather than ==. GetHashCode below uses the same
            // comparer, so values it treats as equal hash alike.
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x).Value, ((PdfNumber)y).Value);
        }

        /// <summary>
        /// Gets a hash code for the value.
        /// </summary>
        /// <param name="obj">Value.</param>
        public int GetHashCode(PdfBasicObject obj)
        {
            return PdfDoubleComparer.Default.GetHashCode(((PdfNumber)obj).Value);
        }
    }
}
