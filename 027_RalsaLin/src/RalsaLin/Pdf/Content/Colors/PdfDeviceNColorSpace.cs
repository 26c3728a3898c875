/*
 * Wraps a DeviceN color space array, reading the colorant names from element 1 and the alternate
 * color space from element 2 each time they are needed. It reports the family, the colorant counts
 * and a lazily built initial value, but it has no RGB conversion of its own.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
namespace RalsaLin.Pdf.Content.Colors
{
    sealed class PdfDeviceNColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo NamesItemInfo = new PdfArrayItemInfo(PdfValueTypes.Array, 168, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo AlternateItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name | PdfValueTypes.Array, 168, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfArray array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfColorValue initialValue;

        #region PdfColorSpace -------------------------------------------------------------
        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.DeviceN;

        public override int ColorantCount => Names.Count;

        internal override int MaxColorantCount
        {
            // Takes the larger of this space's name count and the alternate's own maximum; for
            // example, two colorant names with an alternate reporting 4 give 4.
            get { return Math.Max(ColorantCount, Alternate.MaxColorantCount); }
        }

        /// <summary>
        /// Built on first access with 1.0 for every colorant, then cached in the field and reused.
        /// </summary>
        internal override PdfColorValue InitialValue => initialValue ?? (initialValue = new PdfColorValueInitial(ColorantCount, 1.0));

        internal override PdfBasicObject NameOrArray => array;

        internal override PdfBasicCollection Source => array;
        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfArray Names => (PdfArray)array[1, NamesItemInfo]!;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColorSpace Alternate => PdfColorSpaces.FromNameOrArray(array[2, AlternateItemInfo]);

        internal PdfDeviceNColorSpace(PdfArray array)
        {
            this.array = array;

            // Links the array back to this wrapper through AttachedObject.
            this.array.AttachedObject = this;
        }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // No conversion path exists for DeviceN here, so callers get NaN components and false
            // and must check the result.
            red = green = blue = double.NaN;

            return false;
        }

        /// <summary>
        /// The text of the name at the given index follows the "DeviceN " prefix.
        /// </summary>
        internal override string GetColorantName(int colorantIndex) => "DeviceN " + Names[colorantIndex];

        private protected override void SetFillColorValue(IPdfContentContext context, PdfColorValue value) => context.SetFillColor(value, null);

        private protected override void SetLineColorValue(IPdfContentContext context, PdfColorValue value) => context.SetLineColor(value, null);
    }
}
