using RalsaLin.Pdf.Content.GraphicsStateEntries;
using RalsaLin.Pdf.Helpers;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries
{
    /// <summary>
    /// Implements see alpha source flag.
    /// </summary>
    internal sealed class AlphaSourceEntry : IPdfGraphicsStateEntryInfo
    {
        /// <summary>
        /// Gets <see cref="PdfDictionaryEntryInfo"/>.
        /// </summary>
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.AISEntryInfo;

        /// <summary>
        /// Sets a value to a format.
        /// </summary>
        /// <param name="provider">Format data provider.</param>
        /// <param name="state">Graphics state.</param>
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // The ! only quiets the compiler. A null AIS reaches the helper as false, so this
            // should be called only when AIS is set.
            PdfFormatHelper.SetDeviceIndependentAlphaSource(provider, state.AIS!.GetValueOrDefault(), true);
        }

        /// <summary>
        /// Gets <see cref="PdfBoolean"/> from <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <returns>The value.</returns>
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            // Returns the shared True/False instances rather than creating a new object on each
            // call.
            return format.DeviceIndependent.AlphaSource ? PdfBoolean.True : PdfBoolean.False;
        }

        /// <summary>
        /// Sets <see cref="PdfBoolean"/> to <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <param name="value">Value.</param>
        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            // A value that is not a PdfBoolean throws InvalidCastException. A null value throws
            // NullReferenceException on .Value.
            format.DeviceIndependent.AlphaSource = ((PdfBoolean)value).Value;
        }

        /// <summary>
        /// Determines whether two values are equal.
        /// </summary>
        /// <param name="x">First value.</param>
        /// <param name="y">Second value.</param>
        /// <returns>true if values are equal; false otherwise.</returns>
        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Compares the unwrapped flags, so two distinct PdfBoolean objects that hold the same
            // flag are equal.
            return ((PdfBoolean)x).Value == ((PdfBoolean)y).Value;
        }

        /// <summary>
        /// Gets a hash code for the value.
        /// </summary>
        /// <param name="obj">Value.</param>
        public int GetHashCode(PdfBasicObject obj)
        {
            // Must stay in step with Equals above: two flags that compare equal must produce the
            // same hash.
            return ((PdfBoolean)obj).GetHashCode();
        }
    }
}
