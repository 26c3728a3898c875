/*
 * Pattern color space for uncolored tiling patterns, built on an array whose second item is the
 * underlying color space. Colorant count, maximum count, ranges, initial value and colorant names
 * all come from that underlying space, which is resolved from the array on each access. Valid
 * values carry both colorants and a pattern, and both are written together to the content context.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    internal sealed class PdfUncoloredTilingPatternColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        /// <summary>
        /// Reports the Pattern family like the bare pattern space, but unlike it this space has
        /// colorants.
        /// </summary>
        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.Pattern;
        public override int ColorantCount => UnderlyingColorSpace.ColorantCount;

        internal override int MaxColorantCount => UnderlyingColorSpace.MaxColorantCount;

        internal override DoubleInterval[] Range => UnderlyingColorSpace.Range;
        internal override PdfColorValue InitialValue => UnderlyingColorSpace.InitialValue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo UnderlyingColorSpaceItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.Name | PdfValueTypes.Array, 186, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorSpace UnderlyingColorSpace => PdfColorSpaces.FromNameOrArray(array[1, UnderlyingColorSpaceItemInfo]);

        internal PdfUncoloredTilingPatternColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        // From PdfColorSpace

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            red = green = blue = double.NaN;
            return false;
        }

        internal override string GetColorantName(int colorantIndex)
        {
            return UnderlyingColorSpace.GetColorantName(colorantIndex);
        }

        /// <summary>
        /// Needs the underlying space's colorant count plus a pattern; with an underlying space of
        /// 3 colorants, a value with 3 colorants and a pattern passes.
        /// </summary>
        internal override bool CheckValue(PdfColorValue value)
        {
            return value.ColorantCount == ColorantCount && value.Pattern != null;
        }

        internal override PdfBasicObject NameOrArray => array;

        internal override PdfBasicCollection Source => array;

        /// <summary>
        /// Passes the colorants and the pattern together, whereas the bare pattern space passes no
        /// colorants.
        /// </summary>
        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetFillColor((IList<double>)value, value.Pattern);
        }

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor((IList<double>)value, value.Pattern);
        }
    }
}
