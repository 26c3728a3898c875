/*
 * An immutable pairing of a font face and a size; the public constructor validates its arguments
 * and the internal one does not.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System;

    using static Messages;
    using Objects;

    internal sealed class PdfFont
    {
        public PdfFontFace Face { get; }

        public double Size { get; }

        public PdfFont(PdfFontFace face, double size)
        {
            this.Face = face ?? throw new ArgumentNullException("face");
            // The check is written as not greater-or-equal, so a NaN result is rejected as well as
            // a negative one. Zero is allowed.
            if (!(PdfNumber.Verify(size) >= 0))
                throw new ArgumentOutOfRangeException("size", size, "Argument is less than zero.");

            this.Size = size;
        }

        /// <summary>
        /// The swapped parameter order separates this unchecked overload from the public one.
        /// </summary>
        internal PdfFont(double size, PdfFontFace face)
        {
            this.Face = face;
            this.Size = size;
        }

        public override string ToString()
        {
            // A size of zero is printed as Auto.
            return this.Face + " " + (this.Size != 0 ? this.Size.ToString(FormatProvider) : "Auto");
        }
    }
}
