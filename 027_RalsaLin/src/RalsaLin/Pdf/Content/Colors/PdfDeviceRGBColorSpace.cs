/*
 * Provides the single shared DeviceRGB color space, which is referenced by its family name and has
 * no backing array. It has three colorants named Red, Green and Blue. RGB conversion passes each
 * component through AdjustColorant over the unit interval. Fill and stroke writes go straight to
 * the three-component context calls.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
namespace RalsaLin.Pdf.Content.Colors
{
    sealed class PdfDeviceRGBColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDeviceRGBColorSpace Instance = new PdfDeviceRGBColorSpace();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfName name = PdfEnum.GetName(PdfColorSpaceFamily.DeviceRGB);

        #region PdfColorSpace -------------------------------------------------------------
        internal override bool IsSingleton => true;

        /// <summary>
        /// The getter always returns default and the setter discards its value, so the shared
        /// instance carries no per-document key.
        /// </summary>
        internal override PdfResourceKey ResourceKey { get { return default; } set { } }

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.DeviceRGB;

        internal override bool IsDeviceFamily => true;

        public override int ColorantCount => 3;

        internal override PdfColorValue InitialValue => PdfColorValueInitial.Colorants3;

        internal override PdfBasicObject NameOrArray => name;

        /// <summary>
        /// Null because the space exists only as a name, with no array behind it.
        /// </summary>
        internal override PdfBasicCollection? Source => null;
        #endregion

        PdfDeviceRGBColorSpace() { }

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            // Each component goes through AdjustColorant with the unit interval, and the method
            // always reports success.
            red = AdjustColorant(value[0], DoubleInterval.Unit);
            green = AdjustColorant(value[1], DoubleInterval.Unit);
            blue = AdjustColorant(value[2], DoubleInterval.Unit);

            return true;
        }

        internal override string GetColorantName(int colorantIndex)
        {
            switch (colorantIndex)
            {
                case 0: return "Red";
                case 1: return "Green";
                case 2: return "Blue";
            }

            // Indexes outside 0 to 2 give an empty string rather than throwing.
            return string.Empty;
        }

        internal override void SetFillColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            // The setSpace and setValue flags are not consulted; an initial value is written as 0,
            // 0, 0 and any other value writes its first three components.
            if (value.IsInitial)
            {
                context.SetFillColor(0.0, 0.0, 0.0);
            }
            else
            {
                context.SetFillColor(value[0], value[1], value[2]);
            }
        }

        internal override void SetLineColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            // Same handling as the fill path, applied to the stroke color.
            if (value.IsInitial)
            {
                context.SetLineColor(0.0, 0.0, 0.0);
            }
            else
            {
                context.SetLineColor(value[0], value[1], value[2]);
            }
        }
    }
}
