using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Colors;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Standard named colors, with a reverse lookup from color to name used by PdfColor.ToString.
    /// </summary>
    internal static class PdfColors
    {
        /// <summary>
        /// Returns null for any color not in the table; lookup relies on PdfColor equality, so the
        /// space instance must match.
        /// </summary>
        internal static string GetName(PdfColor value) => names.TryGetValue(value, out var name) ? name : null;

        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by black (<see cref="PdfDeviceGrayColorSpace.Instance"/> initial value).</summary>
        public static readonly PdfColor Black = new PdfColor(PdfDeviceGrayColorSpace.Instance, PdfDeviceGrayColorSpace.Instance.InitialValue);
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by gray (Gray:0.5).</summary>
        public static readonly PdfColor Gray = new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(0.5));
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by white (Gray:1.0).</summary>
        public static readonly PdfColor White = new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(1.0));
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by red (RGB(1.0, 0.0, 0.0)).</summary>
        public static readonly PdfColor Red = new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(1.0, 0.0, 0.0));
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by green (RGB(0.0, 1.0, 0.0)).</summary>
        public static readonly PdfColor Green = new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(0.0, 1.0, 0.0));
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by blue (RGB(0.0, 0.0, 1.0)).</summary>
        public static readonly PdfColor Blue = new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(0.0, 0.0, 1.0));
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by Cyan (CMYK(1.0, 0.0, 0.0, 0.0)).</summary>
        public static readonly PdfColor Cyan = new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(1.0, 0.0, 0.0, 0.0));
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by Magenta (CMYK(0.0, 1.0, 0.0, 0.0)).</summary>
        public static readonly PdfColor Magenta = new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(0.0, 1.0, 0.0, 0.0));
        /// <summary>Identifies the <see cref="PdfColor"/> instance defined by Yellow (CMYK(0.0, 0.0, 1.0, 0.0)).</summary>
        public static readonly PdfColor Yellow = new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(0.0, 0.0, 1.0, 0.0));

        /// <summary>
        /// Must come after the color fields: static fields initialize in text order, and moving
        /// this up would store default colors as keys.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Dictionary<PdfColor, string> names = new Dictionary<PdfColor, string>
        {
            { Black, nameof(Black) },
            { Gray, nameof(Gray) },
            { White, nameof(White) },
            { Red, nameof(Red) },
            { Green, nameof(Green) },
            { Blue, nameof(Blue) },
            { Cyan, nameof(Cyan) },
            { Magenta, nameof(Magenta) },
            { Yellow, nameof(Yellow) },
        };
    }
}
