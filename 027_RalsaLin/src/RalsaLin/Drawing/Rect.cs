using System;
using System.Diagnostics;
using GdiPlus = System.Drawing;
using WindowsPrecursors = System.Windows;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// A resolution-independent rectangle (location and size), beside <see cref="Size"/> and
    /// <see cref="Point"/>. Empty has negative infinite size like <see cref="Size.Empty"/>.
    /// </summary>
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal struct Rect : IEquatable<Rect>, IFormattable
    {
        public static readonly Rect Empty = new Rect
        {
            X = double.PositiveInfinity,
            Y = double.PositiveInfinity,
            Width = double.NegativeInfinity,
            Height = double.NegativeInfinity
        };

        public Rect(double x, double y, double width, double height)
        {
            X = x;
            Y = y;
            Width = width;
            Height = height;
        }

        public Rect(Point location, Size size)
            : this(location.X, location.Y, size.Width, size.Height)
        {
            if (size.IsEmpty)
                this = Empty;
        }

        public Rect(Size size)
            : this(new Point(), size)
        {
        }

        public Rect(Point point1, Point point2)
            : this(Math.Min(point1.X, point2.X), Math.Min(point1.Y, point2.Y), Math.Abs(point2.X - point1.X), Math.Abs(point2.Y - point1.Y))
        {
        }

        public double X { get; set; }

        public double Y { get; set; }

        public double Width { get; set; }

        public double Height { get; set; }

        public bool IsEmpty => Width < 0;

        public double Left => X;

        public double Top => Y;

        public double Right => IsEmpty ? double.NegativeInfinity : X + Width;

        public double Bottom => IsEmpty ? double.NegativeInfinity : Y + Height;

        public Point Location => new Point(X, Y);

        public Size Size => IsEmpty ? Size.Empty : new Size(Width, Height);

        public Point TopLeft => new Point(Left, Top);

        public Point TopRight => new Point(Right, Top);

        public Point BottomLeft => new Point(Left, Bottom);

        public Point BottomRight => new Point(Right, Bottom);

        public bool Contains(Point point) => !IsEmpty && point.X >= X && point.X <= Right && point.Y >= Y && point.Y <= Bottom;

        public bool Contains(Rect rect) => !IsEmpty && !rect.IsEmpty && rect.Left >= Left && rect.Right <= Right && rect.Top >= Top && rect.Bottom <= Bottom;

        public bool IntersectsWith(Rect rect) => !IsEmpty && !rect.IsEmpty && rect.Left <= Right && rect.Right >= Left && rect.Top <= Bottom && rect.Bottom >= Top;

        public void Union(Rect rect)
        {
            if (IsEmpty)
            {
                this = rect;
                return;
            }
            if (rect.IsEmpty)
                return;
            double left = Math.Min(Left, rect.Left), top = Math.Min(Top, rect.Top);
            double right = Math.Max(Right, rect.Right), bottom = Math.Max(Bottom, rect.Bottom);
            this = new Rect(left, top, right - left, bottom - top);
        }

        public void Union(Point point) => Union(new Rect(point, point));

        public static Rect Union(Rect rect1, Rect rect2)
        {
            rect1.Union(rect2);
            return rect1;
        }

        public void Intersect(Rect rect)
        {
            if (!IntersectsWith(rect))
            {
                this = Empty;
                return;
            }
            double left = Math.Max(Left, rect.Left), top = Math.Max(Top, rect.Top);
            double right = Math.Min(Right, rect.Right), bottom = Math.Min(Bottom, rect.Bottom);
            this = new Rect(left, top, right - left, bottom - top);
        }

        public static Rect Intersect(Rect rect1, Rect rect2)
        {
            rect1.Intersect(rect2);
            return rect1;
        }

        public void Offset(double offsetX, double offsetY)
        {
            if (IsEmpty)
                return;
            X += offsetX;
            Y += offsetY;
        }

        public void Inflate(double width, double height)
        {
            if (IsEmpty)
                return;
            X -= width;
            Y -= height;
            Width = Math.Max(0, Width + 2 * width);
            Height = Math.Max(0, Height + 2 * height);
        }

        public static Rect Inflate(Rect rect, double size)
        {
            rect.Inflate(size, size);
            return rect;
        }

        /// <summary>Grows each side by the thickness of that side (a negative thickness shrinks it).</summary>
        public void Inflate(Thickness thickness)
        {
            if (IsEmpty)
                return;
            X -= thickness.Left;
            Y -= thickness.Top;
            Width = Math.Max(0, Width + thickness.Left + thickness.Right);
            Height = Math.Max(0, Height + thickness.Top + thickness.Bottom);
        }

        public static Rect Inflate(Rect rect, Thickness thickness)
        {
            rect.Inflate(thickness);
            return rect;
        }

        public static Rect Offset(Rect rect, double offsetX, double offsetY)
        {
            rect.Offset(offsetX, offsetY);
            return rect;
        }

        public override int GetHashCode() => X.GetHashCode() ^ Y.GetHashCode() ^ Width.GetHashCode() ^ Height.GetHashCode();

        public bool Equals(Rect other) => X.Equals(other.X) && Y.Equals(other.Y) && Width.Equals(other.Width) && Height.Equals(other.Height);

        public override bool Equals(object obj) => obj is Rect rect && Equals(rect);

        public override string ToString() => ToString(null, null);

        public string ToString(string format, IFormatProvider formatProvider)
        {
            if (IsEmpty)
                return "Empty";
            string separator = Util.GetNumericListSeparator(formatProvider) + " ";
            return "[" + X.ToString(format, formatProvider) + separator + Y.ToString(format, formatProvider) + separator +
                Width.ToString(format, formatProvider) + separator + Height.ToString(format, formatProvider) + "]";
        }

        public static bool operator ==(Rect rect1, Rect rect2) => rect1.Equals(rect2);

        public static bool operator !=(Rect rect1, Rect rect2) => !rect1.Equals(rect2);

        public static implicit operator WindowsPrecursors.Rect(Rect value) => value.IsEmpty ? WindowsPrecursors.Rect.Empty : new WindowsPrecursors.Rect(value.X, value.Y, value.Width, value.Height);

        public static implicit operator Rect(WindowsPrecursors.Rect value) => value.IsEmpty ? Empty : new Rect(value.X, value.Y, value.Width, value.Height);

        public static implicit operator Rect(GdiPlus.RectangleF value) => new Rect(value.X, value.Y, Math.Max(0, value.Width), Math.Max(0, value.Height));

        public static implicit operator GdiPlus.RectangleF(Rect value) => value.IsEmpty ? GdiPlus.RectangleF.Empty : new GdiPlus.RectangleF((float)value.X, (float)value.Y, (float)value.Width, (float)value.Height);
    }
}
