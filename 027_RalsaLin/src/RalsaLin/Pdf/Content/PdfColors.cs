/*
 * Holds a small set of named device colors and maps each back to its name, so PdfColor.ToString
 * can print a name instead of raw colorants.
 */
using RalsaLin.Pdf.Content.Colors;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
	internal static class PdfColors
	{
		/// <summary>
		/// A match needs the same color space instance, compared by reference, and values that
		/// compare equal, as PdfColor.Equals requires.
		/// </summary>
		internal static string? GetName(PdfColor value) => names.TryGetValue(value, out string? name) ? name : null;

		/// <summary>
		/// Black takes the gray space's initial value, so it equals a default PdfColor, whose Space
		/// and Value fall back to that same space and value; a default color therefore prints as
		/// Black.
		/// </summary>
		public static readonly PdfColor Black = new PdfColor(PdfDeviceGrayColorSpace.Instance, PdfDeviceGrayColorSpace.Instance.InitialValue);
		public static readonly PdfColor Gray = new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(0.5));
		public static readonly PdfColor White = new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(1));

		public static readonly PdfColor Red = new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(1, 0, 0));
		public static readonly PdfColor Green = new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(0, 1, 0));
		public static readonly PdfColor Blue = new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(0, 0, 1));

		public static readonly PdfColor Cyan = new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(1, 0, 0, 0));
		public static readonly PdfColor Magenta = new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(0, 1, 0, 0));
		public static readonly PdfColor Yellow = new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(0, 0, 1, 0));

		/// <summary>
		/// Static fields initialize in textual order, so this map must stay below the colors; above
		/// them, every key would be a default color and the duplicate keys would make the type
		/// initializer throw.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Dictionary<PdfColor, string> names = new Dictionary<PdfColor, string> {
			{ Black, nameof(Black) },
			{ Gray, nameof(Gray) },
			{ White, nameof(White) },
			{ Red, nameof(Red) },
			{ Green, nameof(Green) },
			{ Blue, nameof(Blue) },
			{ Cyan, nameof(Cyan) },
			{ Magenta, nameof(Magenta) },
			{ Yellow, nameof(Yellow) }
		};
	}
}
