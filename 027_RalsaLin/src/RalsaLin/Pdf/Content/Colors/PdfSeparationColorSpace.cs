using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Colors
{
    /// <summary>
    /// Represents the separation color space.
    /// </summary>
    /// <remarks>
    /// <para>Another kind of more precisely controlled colour output is called separation. When a document using additional colours is output using separations, a 
    /// separate piece of film, called a plate, is created for each colour. The plate is then used to apply ink of that colour.</para>
    /// <para>Limitless sets of colorants can be used in separation color space. Examples of such sets are: Lens Coating, Gold Foil, Pantone references, etc.</para>
    /// <para><b>Specification :</b> Adobe PDF Reference 6th edition,  4.5.5 Special Colour Spaces</para>
    /// </remarks>
    internal sealed class PdfSeparationColorSpace : PdfColorSpace
    {
        // ----- fields -----

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;


        /// <summary>
        /// Index 1 of the Separation array is the colorant name.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo TintNameItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name, 165, PdfValueOptions.Required);

        /// <summary>
        /// Index 2 is the alternate space, given either by name or by array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo AlternateItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name | PdfValueTypes.Array, 165, PdfValueOptions.Required);


        // ----- properties -----

        public override PdfColorSpaceFamily Family
        {
            get { return PdfColorSpaceFamily.Separation; }
        }

        public override int ColorantCount
        {
            get { return 1; }
        }

        internal override int MaxColorantCount
        {
            // The space itself has one tint, but the alternate may need more, e.g. 4 for CMYK, so
            // the larger count is reported.
            get { return Math.Max(ColorantCount, Alternate.MaxColorantCount); }
        }

        internal override PdfColorValue InitialValue
        {
            get { return PdfColorValueInitial.Tints1; }
        }

        internal override PdfBasicObject NameOrArray
        {
            get { return array; }
        }

        internal override PdfBasicCollection Source
        {
            get { return array; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName TintName
        {
            get { return (PdfName)array[1, TintNameItemInfo]; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColorSpace Alternate
        {
            // The alternate is resolved from the array on every access rather than cached.
            get { return PdfColorSpaces.FromNameOrArray(array[2, AlternateItemInfo]); }
        }


        #region *** constructors & destructors ***

        internal PdfSeparationColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }


        #endregion

        #region *** methods      ***

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // No conversion through the alternate space is done here, so RGB is reported as
            // unavailable.
            red = green = blue = double.NaN;
            return false;
        } // TryConvertToRgb()

        internal override string GetColorantName(int colorantIndex)
        {
            // Every index gives the same name because the space has one colorant.
            return "Separation " + TintName.ToString();
        } // GetColorantName()

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            // Only the tint value is written, with no pattern.
            context.SetFillColor(value, null);
        } // SetFillColorValue()

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor(value, null);
        } // SetLineColorValue()

        #endregion

    } // class PdfSeparationColorSpace
}
