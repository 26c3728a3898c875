using System;

namespace RalsaLin.Pdf.Content
{
    /// <summary>A size in PDF user space units, beside <see cref="PdfPoint"/>.</summary>
    internal readonly struct PdfSize : IEquatable<PdfSize>
    {
        public PdfSize(double width, double height)
        {
            Width = width;
            Height = height;
        }

        public double Width { get; }

        public double Height { get; }

        /// <summary>The size seen after a page or annotation rotation: 90 and 270 degrees swap the sides.</summary>
        public static PdfSize GetTransformedSize(PdfSize size, int rotate) =>
            ((rotate % 360) + 360) % 180 == 90 ? new PdfSize(size.Height, size.Width) : size;

        /// <summary>The same, with both sides scaled by the user unit (the size of one default user space unit).</summary>
        public static PdfSize GetTransformedSize(PdfSize size, int rotate, double userUnit)
        {
            var rotated = GetTransformedSize(size, rotate);
            return new PdfSize(rotated.Width * userUnit, rotated.Height * userUnit);
        }

        public override string ToString() => "(" + Width.ToString(provider: null) + "; " + Height.ToString(provider: null) + ")";

        public bool Equals(PdfSize other) => PdfDoubleComparer.Default.Equals(Width, other.Width) && PdfDoubleComparer.Default.Equals(Height, other.Height);

        public override bool Equals(object obj) => obj is PdfSize other && Equals(other);

        public override int GetHashCode() => HashCode.Combine(PdfDoubleComparer.Default.GetHashCode(Width), PdfDoubleComparer.Default.GetHashCode(Height));

        public static bool operator ==(PdfSize first, PdfSize second) => first.Equals(second);

        public static bool operator !=(PdfSize first, PdfSize second) => !(first == second);
    }

    /// <summary>
    /// A rectangle in PDF user space (lower-left corner, width and height), the mutable value the
    /// matrix extenders transform in place.
    /// </summary>
    internal struct PdfRect
    {
        internal double left, bottom, width, height;

        public PdfRect(double left, double bottom, double width, double height)
        {
            this.left = left;
            this.bottom = bottom;
            this.width = width;
            this.height = height;
        }

        public double Left => left;

        public double Bottom => bottom;

        public double Width => width;

        public double Height => height;

        public double Right => left + width;

        public double Top => bottom + height;

        public PdfSize Size => new PdfSize(width, height);

        public void Inflate(double x, double y)
        {
            left -= x;
            bottom -= y;
            width += 2 * x;
            height += 2 * y;
        }

        public void Inflate(double size) => Inflate(size, size);

        /// <summary>Grows each side by its padding (shrinks it with a negative one).</summary>
        public void Inflate(PdfPadding padding)
        {
            left -= padding.Left;
            bottom -= padding.Bottom;
            width += padding.Left + padding.Right;
            height += padding.Bottom + padding.Top;
        }

        public static explicit operator PdfRect(PdfRectangle rectangle) =>
            new PdfRect(rectangle.Left, rectangle.Bottom, rectangle.Width, rectangle.Height);

        public override string ToString() => "(" + left.ToString(provider: null) + "; " + bottom.ToString(provider: null) + "; " + width.ToString(provider: null) + "; " + height.ToString(provider: null) + ")";
    }
}
