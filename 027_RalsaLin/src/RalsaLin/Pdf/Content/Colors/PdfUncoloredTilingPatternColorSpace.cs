/*
 * Represents the color space for uncolored tiling patterns. It is a PDF array whose item 1 names
 * or holds an underlying color space. Colorant count, maximum count, ranges, initial value and
 * colorant names all come from that underlying space. The underlying space is resolved again from
 * the array on every access and is never cached. A value must carry both colorants and a pattern,
 * and both are handed to the content context. Conversion to RGB always fails.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Colors
{
    /// <summary>
    /// Represents the uncolored tiling pattern color space.
    /// </summary>
    internal sealed class PdfUncoloredTilingPatternColorSpace : PdfColorSpace
    {
        // ----- fields -----
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo UnderlyingColorSpaceItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name | PdfValueTypes.Array, 186, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;


        // ----- properties -----
        // ----- public properties -----

        public override PdfColorSpaceFamily Family
        {
            // This reports the Pattern family even though, unlike the plain Pattern space, it has
            // colorants.
            get { return PdfColorSpaceFamily.Pattern; }
        }

        public override int ColorantCount
        {
            // For example, a DeviceRGB underlying space gives 3 here.
            get { return UnderlyingColorSpace.ColorantCount; }
        }

        internal override int MaxColorantCount
        {
            get { return UnderlyingColorSpace.MaxColorantCount; }
        }

        internal override DoubleInterval[] Range
        {
            get { return UnderlyingColorSpace.Range; }
        }

        // ----- internal properties -----

        internal override PdfColorValue InitialValue
        {
            get { return UnderlyingColorSpace.InitialValue; }
        }

        internal override PdfBasicObject NameOrArray
        {
            get { return array; }
        }

        internal override PdfBasicCollection Source
        {
            get { return array; }
        }

        // ----- private properties -----

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorSpace UnderlyingColorSpace
        {
            // Resolved through PdfColorSpaces.FromNameOrArray on each call, so every delegating
            // member repeats this lookup.
            get { return PdfColorSpaces.FromNameOrArray(array[1, UnderlyingColorSpaceItemInfo]); }
        }


        // ----- constructors & destructors -----

        internal PdfUncoloredTilingPatternColorSpace(PdfArray array)
        {
            this.array = array;
            // Lets the array lead back to this color space through its AttachedObject.
            this.array.AttachedObject = this;
        } // .ctor()


        // ----- methods -----
        // ----- internal methods -----

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // No RGB result is produced. The outputs are NaN and the result is false.
            red = green = blue = double.NaN;
            return false;
        } // TryConvertToRgb()

        internal override string GetColorantName(int colorantIndex)
        {
            return UnderlyingColorSpace.GetColorantName(colorantIndex);
        } // GetColorantName()

        internal override bool CheckValue(PdfColorValue value)
        {
            // Unlike the base rule, a pattern is required, and the colorant count must match the
            // underlying space.
            return value.ColorantCount == ColorantCount && value.Pattern != null;
        } // CheckValue()

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            // Both the colorant values and the pattern are passed, because the pattern is painted
            // with those colorants.
            context.SetFillColor(value, value.Pattern);
        } // SetFillColorValue()

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor(value, value.Pattern);
        } // SetLineColorValue()

    } // class PdfUncoloredTilingPatternColorSpace
}
