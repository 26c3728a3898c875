using System;
using RalsaLin.Pdf.Content.GraphicsStateEntries;
using RalsaLin.Pdf.Helpers;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.GraphicsStateEntries
{
    /// <summary>
    /// Implements see halftone origin.
    /// </summary>
    internal sealed class HalftoneOriginEntry : IPdfGraphicsStateEntryInfo
    {
        /// <summary>
        /// Gets <see cref="PdfDictionaryEntryInfo"/>.
        /// </summary>
        public PdfDictionaryEntryInfo EntryInfo => PdfGraphicsState.HTOEntryInfo;

        /// <summary>
        /// Sets a value to a format.
        /// </summary>
        /// <param name="provider">Format data provider.</param>
        /// <param name="state">Graphics state.</param>
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state)
        {
            // The ! only quiets the compiler. A null HTO reaches the helper as a default PdfPoint,
            // so this should be called only when HTO is set.
            PdfFormatHelper.SetDeviceDependentHalftoneOrigin(provider, state.HTO!.GetValueOrDefault(), true);
        }

        /// <summary>
        /// Gets <see cref="PdfArray"/> from <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <returns>The value.</returns>
        public PdfBasicObject GetFormatValue(PdfContentFormat format)
        {
            PdfPoint? htO = format.DeviceDependent.HalftoneOrigin;
            if (htO is not null)
            {
                PdfPoint v = htO.GetValueOrDefault();
                // The order X then Y matters, because SetFormatValue reads index 0 as X and index
                // 1 as Y. For example, origin (3, 5) becomes the array [3 5].
                var arr = PdfArray.Create(2);
                arr.Add(PdfNumber.Create(v.X));
                arr.Add(PdfNumber.Create(v.Y));
                return arr;
            }
            else
            {
                // An unset origin returns null despite the non-nullable return type.
                // SetFormatValue maps null back to an unset origin.
                return null!;
            }
        }

        /// <summary>
        /// Sets <see cref="PdfArray"/> to <see cref="PdfContentFormat"/>.
        /// </summary>
        /// <param name="format">Format.</param>
        /// <param name="value">Value.</param>
        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value)
        {
            // An explicit cast lets null through, and the null check below handles it. Any other
            // non-array value throws InvalidCastException.
            PdfArray htOArr = (PdfArray)value;
            // Only indexes 0 and 1 are read. A shorter array fails on the index, and extra
            // elements are ignored. Both elements must be PdfNumber.
            format.DeviceDependent!.HalftoneOrigin = htOArr is null ? (PdfPoint?)null : new PdfPoint(((PdfNumber)htOArr[0]).Value, ((PdfNumber)htOArr[1]).Value);
        }

        /// <summary>
        /// Determines whether two values are equal.
        /// </summary>
        /// <param name="x">First value.</param>
        /// <param name="y">Second value.</param>
        /// <returns>true if values are equal; false otherwise.</returns>
        public bool Equals(PdfBasicObject x, PdfBasicObject y)
        {
            // Overload resolution picks the private static PdfArray overload below, so this is not
            // a recursive call.
            return Equals((PdfArray)x, (PdfArray)y);
        }

        /// <summary>
        /// Gets a hash code for the value.
        /// </summary>
        /// <param name="obj">Value.</param>
        public int GetHashCode(PdfBasicObject obj)
        {
            PdfArray arr = (PdfArray)obj;
            // Hashes only the first two numbers with the same comparer as Equals, so origins that
            // compare equal hash alike.
            return HashCode.Combine(PdfDoubleComparer.Default.GetHashCode(((PdfNumber)arr[0]).Value), PdfDoubleComparer.Default.GetHashCode(((PdfNumber)arr[1]).Value));
        }

        private static bool Equals(PdfArray x, PdfArray y)
        {
            // Neither array may be null, and each must hold at least two numbers. Only indexes 0
            // and 1 take part in the comparison.
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x[0]).Value, ((PdfNumber)y[0]).Value) && PdfDoubleComparer.Default.Equals(((PdfNumber)x[1]).Value, ((PdfNumber)y[1]).Value);
        }
    }
}
