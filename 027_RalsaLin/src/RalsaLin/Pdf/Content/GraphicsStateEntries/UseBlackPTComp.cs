using RalsaLin.Pdf.Content.GraphicsStateEntries;
using RalsaLin.Pdf.Helpers;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries
{
    /// <summary>
    /// Implements see black point compensation in an ICC-based color space.
    /// </summary>
    internal sealed class UseBlackPTComp : IPdfGraphicsStateEntryInfo
    {
        /// <summary>
        /// Gets <see cref="PdfDictionaryEntryInfo"/>.
        /// </summary>
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.UseBlackPTCompEntryInfo;

        /// <summary>
        /// Sets a value to a format.
        /// </summary>
        /// <param name="provider">Format data provider.</param>
        /// <param name="state">Graphics state.</param>
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // Passed as it stands, without GetValueOrDefault, unlike the nullable entries.
            // Whatever UseBlackPTComp holds, null included, reaches the helper.
            PdfFormatHelper.SetDeviceIndependentBlackPointCompensation(provider, state.UseBlackPTComp, true);
        }

        /// <summary>
        /// Gets <see cref="PdfName"/> from <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <returns>The value.</returns>
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // The ! only quiets the compiler. If the format holds no name, null is returned.
            return format.DeviceIndependent.BlackPointCompensation!;
        }

        /// <summary>
        /// Sets <see cref="PdfName"/> to <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <param name="value">Value.</param>
        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            // An explicit cast of null yields null, so a null value clears the setting. Any other
            // non-name value throws InvalidCastException.
            format.DeviceIndependent.BlackPointCompensation = (PdfName)value;
        }

        /// <summary>
        /// Determines whether two values are equal.
        /// </summary>
        /// <param name="x">First value.</param>
        /// <param name="y">Second value.</param>
        /// <returns>true if values are equal; false otherwise.</returns>
        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // x must not be null, because calling Equals on it would throw NullReferenceException.
            // A null y is handed to PdfName.Equals.
            return ((PdfName)x).Equals((PdfName)y);
        }

        /// <summary>
        /// Gets a hash code for the value.
        /// </summary>
        /// <param name="obj">Value.</param>
        public int GetHashCode(PdfBasicObject obj)
        {
            // Must agree with Equals above: names that compare equal must produce the same hash.
            return obj.GetHashCode();
        }
    }
}
