/*
 * Separation color space over a PDF array whose second item names the tint and whose third item is
 * the alternate space. Both are read from the array again on each access. Values are a single
 * tint, no RGB conversion is attempted, and fill and line values are written as plain numbers with
 * no pattern.
 */
using RalsaLin.Office;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Content.Patterns;
using System.Collections.Generic;
using System;
namespace RalsaLin.Office.Pdf.Content.Colors
{
    internal sealed class PdfSeparationColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.Separation;
        public override int ColorantCount => 1;

        /// <summary>
        /// The larger of its single tint and the alternate's maximum; an alternate whose maximum is
        /// 4 gives 4.
        /// </summary>
        internal override int MaxColorantCount => Math.Max(ColorantCount, Alternate.MaxColorantCount);

        internal override PdfColorValue InitialValue => PdfColorValueInitial.Tints1;

        internal override PdfBasicObject NameOrArray => array;

        internal override PdfBasicCollection Source => array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName TintName => (PdfName)array[1, TintNameItemInfo];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColorSpace Alternate => PdfColorSpaces.FromNameOrArray(array[2, AlternateItemInfo]);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo TintNameItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.Name, 165, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo AlternateItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.Name | PdfValueTypes.Array, 165, PdfValueOptions.Required);

        internal PdfSeparationColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        /// <summary>
        /// Always fails with NaN outputs, so TryConvertToDeviceRgb yields zero bytes and false; the
        /// alternate space is not used for conversion here.
        /// </summary>
        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            red = green = blue = double.NaN;
            return false;
        }

        /// <summary>
        /// With only one colorant, every index yields the same name, built from the tint name.
        /// </summary>
        internal override string GetColorantName(int colorantIndex)
        {
            return "Separation " + TintName.ToString();
        }

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            // Relies on the value converting to a list of doubles; the null pattern marks a plain
            // tint.
            context.SetFillColor((IList<double>)value, null);
        }

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor((IList<double>)value, null);
        }
    }
}
