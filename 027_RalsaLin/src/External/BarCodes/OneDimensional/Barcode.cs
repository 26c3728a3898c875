// The one-dimensional barcode that FormattedBarcode uses. The bars of each symbology come from the
// ZXing.Net package's writers.
using System;
using External.Rendering;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Legacy;
using ZXing.OneD;

namespace External.BarCodes.OneDimensional
{
    /// <summary>The symbologies that FormattedBarcode draws.</summary>
    internal enum Type
    {
        CODE128,
        CODE39,
        EAN8,
        EAN13,
        JAN8,
        JAN13,
        UPCA,
        UPCE,
        Codabar,
        ITF14,
    }

    /// <summary>
    /// A one-dimensional barcode: its bars drawn at the given height inside the padding, the data
    /// written under them when IncludeLabel is set.
    /// </summary>
    internal sealed class Barcode
    {
        /// <summary>The width of the narrowest bar, in points.</summary>
        private const double ModuleWidth = 1;

        private readonly string data;
        private readonly Type type;
        private bool[] modules;

        public Barcode(string data, Type type)
        {
            this.data = data ?? throw new ArgumentNullException(nameof(data));
            this.type = type;
        }

        public double Height { get; set; }
        public Color BackgroundColor { get; set; }
        public Color ForegroundColor { get; set; }
        public bool IncludeLabel { get; set; }
        public bool AddStartStopCharacters { get; set; }
        public Thickness Padding { get; set; }
        public Win32Font LabelFont { get; set; }

        private bool[] Modules => modules ??= CreateWriter().encode(Contents);

        /// <summary>The text encoded: Codabar takes its start and stop characters (A) when asked to add them.</summary>
        /// <remarks>UPC-A is written as EAN-13 with a leading 0, which keeps its bars and check digit.</remarks>
        private string Contents => type == Type.Codabar && AddStartStopCharacters ? "A" + data + "A" : type == Type.UPCA ? "0" + data : data;

        private OneDimensionalCodeWriter CreateWriter()
        {
            switch (type)
            {
                case Type.CODE128: return new Code128Writer();
                case Type.CODE39: return new Code39Writer();
                case Type.EAN8:
                case Type.JAN8: return new EAN8Writer();
                case Type.EAN13:
                case Type.JAN13: return new EAN13Writer();
                case Type.UPCA: return new EAN13Writer();
                case Type.UPCE: return new UPCEWriter();
                case Type.Codabar: return new CodaBarWriter();
                case Type.ITF14: return new ITFWriter();
                default: throw new NotSupportedException();
            }
        }

        private double LabelHeight => IncludeLabel && LabelFont != null ? LabelFont.Height : 0;

        public Size CalculateFullSize()
            => new Size(Modules.Length * ModuleWidth + Padding.Left + Padding.Right, Height + Padding.Top + Padding.Bottom);

        public void Draw(DrawingContext drawingContext, Point topLeft, DocumentRenderer documentRenderer)
        {
            Size size = CalculateFullSize();
            drawingContext.DrawRectangle(BackgroundColor, Pen.Empty, new Rect(topLeft, size));

            double barHeight = Math.Max(0, Height - LabelHeight);
            double x = topLeft.X + Padding.Left, y = topLeft.Y + Padding.Top;
            bool[] bars = Modules;
            for (int i = 0; i < bars.Length; i++)
            {
                if (!bars[i])
                    continue;
                int start = i;
                while (i + 1 < bars.Length && bars[i + 1])
                    i++;
                drawingContext.DrawRectangle(ForegroundColor, Pen.Empty, new Rect(x + start * ModuleWidth, y, (i - start + 1) * ModuleWidth, barHeight));
            }

            if (LabelHeight > 0)
                drawingContext.DrawString(data, LabelFont, ForegroundColor, new Rect(x, y + barHeight, bars.Length * ModuleWidth, LabelHeight),
                    new StringFormat(StringAlignment.Center, LineAlignment.Near));
        }
    }
}
