/*
 * Maps the HTO graphics state entry onto the optional DeviceDependent.HalftoneOrigin point of a
 * content format. The point is exchanged as a two-element PdfArray of numbers, and null on either
 * side means no origin. Equality and hashing look at the two numbers through
 * PdfDoubleComparer.Default.
 */
using System;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.GraphicsStateEntries {
    internal sealed class HTO: IPdfGraphicsStateEntryInfo { // HalftoneOrigin
        public PdfDictionaryEntryInfo EntryInfo {
            get { return PdfGraphicsState.HTOEntryInfo; }
        }
        public void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state) {
            PdfFormatHelper.SetDeviceDependentHalftoneOrigin(provider, state.HTO.GetValueOrDefault(), true);
        }

        public PdfBasicObject GetFormatValue(PdfContentFormat format) {
            // With no origin the method returns null instead of an array; an origin of (10, 20)
            // becomes the array [10 20].
            PdfPoint? htorg = format.DeviceDependent.HalftoneOrigin;
            if(htorg != null) {
                PdfPoint value = htorg.GetValueOrDefault();

                PdfArray htOrg = PdfArray.Create(2);
                htOrg.Add(PdfNumber.Create(value.X));
                htOrg.Add(PdfNumber.Create(value.Y));

                return htOrg;
            }
            return null;
        }

        public void SetFormatValue(PdfContentFormat format, PdfBasicObject value) {
            PdfArray array = (PdfArray)value;

            // Element 0 becomes X and element 1 becomes Y; a non-number element throws
            // InvalidCastException.
            format.DeviceDependent.HalftoneOrigin = array == null ?
                (PdfPoint?)null :
                new PdfPoint(((PdfNumber)array[0]).Value, ((PdfNumber)array[1]).Value);
        }

        public bool Equals(PdfBasicObject x, PdfBasicObject y) {
            // The casts make overload resolution pick the private static Equals(PdfArray,
            // PdfArray) below instead of calling this method again.
            return Equals((PdfArray)x, (PdfArray)y);
        }
        public int GetHashCode(PdfBasicObject obj) {
            PdfArray array = (PdfArray)obj;
            return HashCode.Combine(
                PdfDoubleComparer.Default.GetHashCode(((PdfNumber)array[0]).Value),
                PdfDoubleComparer.Default.GetHashCode(((PdfNumber)array[1]).Value));
        }
        private static bool Equals(PdfArray x, PdfArray y) {
            return PdfDoubleComparer.Default.Equals(((PdfNumber)x[0]).Value, ((PdfNumber)y[0]).Value)
                && PdfDoubleComparer.Default.Equals(((PdfNumber)x[1]).Value, ((PdfNumber)y[1]).Value);
        }
    }
}
