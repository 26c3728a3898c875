/*
 * Represents DeviceRGB as one shared instance, written out as a bare family name with no backing
 * array. Because of that, Source is null and the resource key cannot be stored. Conversion to RGB
 * passes each of the three components through AdjustColorant over the unit interval and always
 * reports success. Fill and stroke output write the three components directly, and an initial
 * value is written as 0, 0, 0.
 */
namespace RalsaLin.Office.Pdf.Content.Colors
{
    using System.Diagnostics;
    using RalsaLin.Office.Drawing;
    using RalsaLin.Office.Pdf.Objects;

    internal sealed class PdfDeviceRGBColorSpace : PdfColorSpace
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDeviceRGBColorSpace Instance = new PdfDeviceRGBColorSpace();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfName name = PdfEnum.GetName(PdfColorSpaceFamily.DeviceRGB);

        private PdfDeviceRGBColorSpace() { }

        internal override bool IsSingleton => true;

        /// <summary>
        /// The getter always returns the default key and the setter discards whatever is assigned.
        /// As a result, the shared instance holds no per-document state.
        /// </summary>
        internal override PdfResourceKey ResourceKey
        {
            get => default(PdfResourceKey);
            set { }
        }

        public override PdfColorSpaceFamily Family => PdfColorSpaceFamily.DeviceRGB;

        internal override bool IsDeviceFamily => true;

        public override int ColorantCount => 3;

        internal override PdfColorValue InitialValue => PdfColorValueInitial.Colorants3;

        internal override PdfBasicObject NameOrArray => this.name;

        internal override PdfBasicCollection Source => null;

        internal override bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            red = AdjustColorant(value[0], DoubleInterval.Unit);
            green = AdjustColorant(value[1], DoubleInterval.Unit);
            blue = AdjustColorant(value[2], DoubleInterval.Unit);
            // Success is unconditional: components outside the unit interval are passed to
            // AdjustColorant rather than rejected.
            return true;
        }

        internal override string GetColorantName(int colorantIndex)
        {
            switch (colorantIndex)
            {
                case 0:
                    return "Red";
                case 1:
                    return "Green";
                case 2:
                    return "Blue";
                default:
                    // Any index outside 0 to 2 gets an empty name rather than an exception.
                    return string.Empty;
            }
        }

        internal override void SetFillColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            // The setSpace and setValue flags are ignored. An initial value is written as black
            // without reading its components, and any other value must supply indexes 0 to 2.
            if (value.IsInitial)
                context.SetFillColor(0, 0, 0);
            else
                context.SetFillColor(value[0], value[1], value[2]);
        }

        internal override void SetLineColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            if (value.IsInitial)
                context.SetLineColor(0, 0, 0);
            else
                context.SetLineColor(value[0], value[1], value[2]);
        }
    }
}
