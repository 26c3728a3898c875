/*
 * Models a DeviceN color space over a PDF array whose element 1 is the array of colorant names and
 * element 2 is the alternate color space. Both elements are re-read from the array on each access
 * rather than copied into fields. The colorant count and the initial color both come from the
 * names array. Conversion to RGB is not attempted here, and fill and stroke colors go to the
 * content context as whole color values.
 */
namespace RalsaLin.Office.Pdf.Content.Colors
{
    using System;
    using System.Diagnostics;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.IO;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed class PdfDeviceNColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo NamesItemInfo = new PdfArrayItemInfo(PdfValueTypes.Array, 168, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo AlternateItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name | PdfValueTypes.Array, 168, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorValue initialValue;

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.DeviceN;

        public override int ColorantCount => this.Names.Count;

        /// <summary>
        /// Takes the larger of this space's colorant count and the alternate's maximum. For
        /// example, 2 names with an alternate that reports 4 gives 4.
        /// </summary>
        internal override int MaxColorantCount => Math.Max(this.ColorantCount, this.Alternate.MaxColorantCount);

        /// <summary>
        /// Built once on first access, with every colorant at 1.0, and then cached. The count is
        /// read at that moment, so later edits to the names array do not resize the cached value.
        /// </summary>
        internal override PdfColorValue InitialValue => this.initialValue ?? (this.initialValue = new PdfColorValueInitial(this.ColorantCount, 1.0));

        internal override PdfBasicObject NameOrArray => this.array;

        internal override PdfBasicCollection Source => this.array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfArray Names => (PdfArray)this.array[1, NamesItemInfo];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColorSpace Alternate => PdfColorSpaces.FromNameOrArray(this.array[2, AlternateItemInfo]);

        internal PdfDeviceNColorSpace(PdfArray array)
        {
            this.array = array;
            this.array.AttachedObject = this;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // All three outputs are NaN and the result is false. The alternate space is not
            // consulted for conversion.
            red = green = blue = double.NaN;
            return false;
        }

        /// <summary>
        /// The index goes straight to the names array's indexer. For example, index 0 yields
        /// "DeviceN " followed by the first name.
        /// </summary>
        internal override string GetColorantName(int colorantIndex) => "DeviceN " + this.Names[colorantIndex];

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value) => context.SetFillColor(value, null);

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value) => context.SetLineColor(value, null);
    }
}
