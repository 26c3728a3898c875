using RalsaLin.Pdf.Content.GraphicsStateEntries;
using RalsaLin.Pdf.Helpers;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries
{
    /// <summary>
    /// Implements see text knockout flag.
    /// </summary>
    internal sealed class TextKnockoutEntry : IPdfGraphicsStateEntryInfo
    {
        /// <summary>
        /// Gets <see cref="PdfDictionaryEntryInfo"/>.
        /// </summary>
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.TKEntryInfo;

        /// <summary>
        /// Sets a value to a format.
        /// </summary>
        /// <param name="provider">Format data provider.</param>
        /// <param name="state">Graphics state.</param>
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // The ! only quiets the compiler. A null TK reaches the helper as false, so this
            // should be called only when TK is set.
            PdfFormatHelper.SetTextKnockout(provider, state.TK!.GetValueOrDefault(), true);
        }

        /// <summary>
        /// Gets <see cref="PdfBoolean"/> from <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <returns>The value.</returns>
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // Returns the shared True/False instances instead of allocating a new one on each
            // call.
            return format.Text.Knockout ? PdfBoolean.True : PdfBoolean.False;
        }

        /// <summary>
        /// Sets <see cref="PdfBoolean"/> to <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <param name="value">Value.</param>
        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            // A value that is not a PdfBoolean throws InvalidCastException. A null value throws on
            // .Value.
            format.Text.Knockout = ((PdfBoolean)value).Value;
        }

        /// <summary>
        /// Determines whether two values are equal.
        /// </summary>
        /// <param name="x">First value.</param>
        /// <param name="y">Second value.</param>
        /// <returns>true if values are equal; false otherwise.</returns>
        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Compares the unwrapped flags, so distinct PdfBoolean objects holding the same flag
            // are equal.
            return ((PdfBoolean)x).Value == ((PdfBoolean)y).Value;
        }

        /// <summary>
        /// Gets a hash code for the value.
        /// </summary>
        /// <param name="obj">Value.</param>
        public int GetHashCode(PdfBasicObject obj)
        {
            // Must stay in step with Equals above: flags that compare equal must hash alike.
            return ((PdfBoolean)obj).GetHashCode();
        }
    }
}
