/*
 * Immutable pen value that keeps color and width inline. Cap, join, miter limit and dash settings
 * sit in a PenData object. Pens built with the default settings share one static PenData, so
 * conversions and ToString can spot them with a reference check. Conversions to and from GDI+ and
 * WPF pens map the enums through switches, which fall back to Flat or Miter for values they don't
 * handle. A pen with zero width or an empty color is empty: it converts to null and equals every
 * other empty pen.
 */
using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Globalization;
using GdiPlus = System.Drawing;
using GdiPlusDrawing2D = System.Drawing.Drawing2D;
using Windows = System.Windows;
using RalsaLin.Drawing;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// An immutable value object defines graphics pen.
    /// </summary>
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct Pen : IEquatable<Pen>, IFormattable
    {
        #region Static

        /// <summary>
        /// The default struct has width 0, so it is empty. Its null data is read as the default
        /// settings.
        /// </summary>
        public static readonly Pen Empty = new Pen();

        /// <summary>
        /// The public constructor reuses this very instance whenever all four settings match.
        /// ToGdiplus, ToWpf and ToString then recognise it by reference.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PenData defaultData = new PenData(PenLineCap.Flat, PenLineJoin.Miter, 10d, DashStyles.Solid);

        #region GDI+

        private static GdiPlusDrawing2D.LineCap ToGdiplusLineCap(PenLineCap value)
        {
            switch (value)
            {
                case PenLineCap.Flat:
                    return GdiPlusDrawing2D.LineCap.Flat;
                case PenLineCap.Round:
                    return GdiPlusDrawing2D.LineCap.Round;
                case PenLineCap.Square:
                    return GdiPlusDrawing2D.LineCap.Square;
                default:
                    return GdiPlusDrawing2D.LineCap.Flat;
            }
        }

        /// <summary>
        /// GDI+ Triangle has no own value here, so it becomes Round. Converting back yields Round,
        /// not Triangle.
        /// </summary>
        private static PenLineCap FromGdiplusLineCap(GdiPlusDrawing2D.LineCap value)
        {
            switch (value)
            {
                case GdiPlusDrawing2D.LineCap.Flat:
                    return PenLineCap.Flat;
                case GdiPlusDrawing2D.LineCap.Square:
                    return PenLineCap.Square;
                case GdiPlusDrawing2D.LineCap.Round:
                case GdiPlusDrawing2D.LineCap.Triangle:
                    return PenLineCap.Round;
                default:
                    return PenLineCap.Flat;
            }
        }

        /// <summary>
        /// Square has no GDI+ dash cap in this mapping, so it falls to Flat.
        /// </summary>
        private static GdiPlusDrawing2D.DashCap ToGdiplusDashCap(PenLineCap value)
        {
            switch (value)
            {
                case PenLineCap.Flat:
                    return GdiPlusDrawing2D.DashCap.Flat;
                case PenLineCap.Round:
                    return GdiPlusDrawing2D.DashCap.Round;
                // No corresponding value
                default:
                    return GdiPlusDrawing2D.DashCap.Flat;
            }
        }

        private static PenLineCap FromGdiplusDashCap(GdiPlusDrawing2D.DashCap value)
        {
            switch (value)
            {
                case GdiPlusDrawing2D.DashCap.Flat:
                    return PenLineCap.Flat;
                case GdiPlusDrawing2D.DashCap.Round:
                    return PenLineCap.Round;
                case GdiPlusDrawing2D.DashCap.Triangle:
                    return PenLineCap.Round;
                default:
                    return PenLineCap.Flat;
            }
        }

        private static GdiPlusDrawing2D.LineJoin ToGdiplusLineJoin(PenLineJoin value)
        {
            switch (value)
            {
                case PenLineJoin.Miter:
                    return GdiPlusDrawing2D.LineJoin.Miter;
                case PenLineJoin.Round:
                    return GdiPlusDrawing2D.LineJoin.Round;
                case PenLineJoin.Bevel:
                    return GdiPlusDrawing2D.LineJoin.Bevel;
                default:
                    return GdiPlusDrawing2D.LineJoin.Miter;
            }
        }

        private static PenLineJoin FromGdiplusLineJoin(GdiPlusDrawing2D.LineJoin value)
        {
            switch (value)
            {
                case GdiPlusDrawing2D.LineJoin.Miter:
                    return PenLineJoin.Miter;
                case GdiPlusDrawing2D.LineJoin.Round:
                    return PenLineJoin.Round;
                case GdiPlusDrawing2D.LineJoin.Bevel:
                    return PenLineJoin.Bevel;
                default:
                    return PenLineJoin.Miter;
            }
        }
        /// <summary>
        /// Uses the pen's own Color as the brush, so an empty pen gives null.
        /// </summary>
        public static explicit operator GdiPlus.Pen(Pen value)
        {
            return value.ToGdiplus(null);
        }

        /// <summary>
        /// Only StartCap is read, and EndCap is ignored. A non-solid GDI+ style is rebuilt from
        /// DashPattern and DashOffset, with each float widened to double. A null pen gives Empty.
        /// </summary>
        public static Pen FromGdiPlusPen(GdiPlus.Pen value, Path boundingPath)
        {
            if (value != null)
            {
                return new Pen(
                    Color.FromGdiBrush(value.Brush, boundingPath),
                    value.Width,
                    FromGdiplusLineCap(value.StartCap),
                    FromGdiplusLineJoin(value.LineJoin),
                    value.MiterLimit,
                    value.DashStyle == System.Drawing.Drawing2D.DashStyle.Solid ? DashStyles.Solid : new DashStyle(Array.ConvertAll<float, double>(value.DashPattern, val => val), value.DashOffset));
            }
            return Empty;
        }
        /// <summary>
        /// An optional brush replaces the brush made from Color. Width is narrowed to float.
        /// </summary>
        internal GdiPlus.Pen ToGdiplus(GdiPlus.Brush brush = null)
        {
            if (IsEmpty)
            {
                return null;
            }
            var result = new GdiPlus.Pen(brush ?? (GdiPlus.Brush)Color, Convert.ToSingle(Width));
            // With the shared default settings only DashCap is set. Caps, join, miter limit and
            // dash style keep the new GDI+ pen's own defaults.
            if (Data == defaultData)
            {
                result.DashCap = GdiPlusDrawing2D.DashCap.Flat;
            }
            else
            {
                // The one LineCap is applied to both ends. Its dash cap loses Square, which
                // becomes Flat.
                result.StartCap = result.EndCap = ToGdiplusLineCap(LineCap);
                result.DashCap = ToGdiplusDashCap(LineCap);
                result.LineJoin = ToGdiplusLineJoin(LineJoin);
                result.MiterLimit = Convert.ToSingle(MiterLimit);
                if (DashStyle.IsSolid)
                {
                    result.DashStyle = GdiPlusDrawing2D.DashStyle.Solid;
                }
                else
                {
                    // Custom style copies each dash length as a float, so dashes 2 and 1 become
                    // {2f, 1f}, offset included.
                    result.DashStyle = GdiPlusDrawing2D.DashStyle.Custom;
                    result.DashOffset = Convert.ToSingle(DashStyle.Offset);
                    int dashesCount = DashStyle.DashesCount;
                    float[] dashPattern = new float[dashesCount];
                    for (int i = 0; i < dashesCount; i++)
                    {
                        dashPattern[i] = Convert.ToSingle(DashStyle[i]);
                    }
                    result.DashPattern = dashPattern;
                }
            }
            return result;
        }
        #endregion
        #region WPF

        private static Windows.Media.PenLineCap ToWpfLineCap(PenLineCap value)
        {
            switch (value)
            {
                case PenLineCap.Flat:
                    return Windows.Media.PenLineCap.Flat;
                case PenLineCap.Round:
                    return Windows.Media.PenLineCap.Round;
                case PenLineCap.Square:
                    return Windows.Media.PenLineCap.Square;
                default:
                    return Windows.Media.PenLineCap.Flat;
            }
        }

        /// <summary>
        /// WPF Triangle is approximated as Round when read back.
        /// </summary>
        private static PenLineCap FromWpfLineCap(Windows.Media.PenLineCap value)
        {
            switch (value)
            {
                case Windows.Media.PenLineCap.Flat:
                    return PenLineCap.Flat;
                case Windows.Media.PenLineCap.Square:
                    return PenLineCap.Square;
                case Windows.Media.PenLineCap.Round:
                case Windows.Media.PenLineCap.Triangle:
                    return PenLineCap.Round;
                default:
                    return PenLineCap.Flat;
            }
        }

        private static Windows.Media.PenLineJoin ToWpfPenLineJoin(PenLineJoin value)
        {
            switch (value)
            {
                case PenLineJoin.Miter:
                    return Windows.Media.PenLineJoin.Miter;
                case PenLineJoin.Round:
                    return Windows.Media.PenLineJoin.Round;
                case PenLineJoin.Bevel:
                    return Windows.Media.PenLineJoin.Bevel;
                default:
                    return Windows.Media.PenLineJoin.Miter;
            }
        }

        private static PenLineJoin FromWpfPenLineJoin(Windows.Media.PenLineJoin value)
        {
            switch (value)
            {
                case Windows.Media.PenLineJoin.Miter:
                    return PenLineJoin.Miter;
                case Windows.Media.PenLineJoin.Round:
                    return PenLineJoin.Round;
                case Windows.Media.PenLineJoin.Bevel:
                    return PenLineJoin.Bevel;
                default:
                    return PenLineJoin.Miter;
            }
        }
        public static explicit operator Windows.Media.Pen(Pen value)
        {
            return value.ToWpf(null);
        }

        /// <summary>
        /// Reads only StartLineCap. Brush and dash style go through the Color and DashStyle
        /// explicit conversions, and a null pen gives Empty.
        /// </summary>
        public static explicit operator Pen(Windows.Media.Pen value)
        {
            if (value != null)
            {
                return new Pen(
                    (Color)value.Brush,
                    value.Thickness,
                    FromWpfLineCap(value.StartLineCap),
                    FromWpfPenLineJoin(value.LineJoin),
                    value.MiterLimit,
                    (DashStyle)value.DashStyle
                );
            }
            return Empty;
        }
        /// <summary>
        /// Mirrors ToGdiplus: null when empty, optional brush override, and only DashCap set for
        /// the shared default settings. The WPF Pen defaults supply the rest.
        /// </summary>
        internal Windows.Media.Pen ToWpf(Windows.Media.Brush brush = null)
        {
            if (IsEmpty)
            {
                return null;
            }
            var result = new Windows.Media.Pen(brush ?? (Windows.Media.Brush)Color, (double)Width);
            if (Data == defaultData)
            {
                result.DashCap = Windows.Media.PenLineCap.Flat;
            }
            else
            {
                // One chained assignment gives the end and dash caps the same value, and the start
                // cap then copies the end cap.
                result.EndLineCap = result.DashCap = ToWpfLineCap(LineCap);
                result.StartLineCap = result.EndLineCap;
                result.LineJoin = ToWpfPenLineJoin(LineJoin);
                result.MiterLimit = (double)MiterLimit;
                result.DashStyle = (Windows.Media.DashStyle)DashStyle;
            }
            return result.AsFrozen();
        }
        #endregion
        #endregion
        #region Instance
        /// <summary>
        /// Null only for default(Pen). Always read through Data.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PenData data;

        public Color Color { get; }
        /// <remarks>
        /// <para>
        /// This is a <see href="https://docs.microsoft.com/en-us/windows/desktop/gdiplus/-gdiplus-how-a-pen-object-works-about">device-independent size</see>.
        /// </para>
        /// </remarks>
        public double Width { get; }

        /// <summary>
        /// Allocates a new PenData only when some setting differs from defaultData. With all four
        /// equal, the shared instance is reused.
        /// </summary>
        public Pen(Color color, double width, PenLineCap lineCap = PenLineCap.Flat, PenLineJoin lineJoin = PenLineJoin.Miter, double miterLimit = 10, DashStyle dashStyle = default(DashStyle))
            : this(color, width, lineCap == defaultData.LineCap && lineJoin == defaultData.LineJoin && miterLimit == defaultData.MiterLimit && dashStyle == defaultData.DashStyle ? defaultData : new PenData(lineCap, lineJoin, miterLimit, dashStyle)) { }

        private Pen(Color color, double width, PenData data)
        {
            Color = color;
            Width = width;
            this.data = data;
        }

        /// <summary>
        /// Zero width or an empty color makes the pen empty. A negative width does not.
        /// </summary>
        public bool IsEmpty => Width == 0.0 || Color.IsEmpty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PenData Data => data ?? defaultData;

        public PenLineCap LineCap => Data.LineCap;

        public PenLineJoin LineJoin => Data.LineJoin;

        public double MiterLimit => Data.MiterLimit;

        public DashStyle DashStyle => Data.DashStyle;

        /// <summary>
        /// SetColor and SetColorAndWidth keep the same PenData reference. SetDashStyle keeps it too
        /// when the style doesn't change.
        /// </summary>
        public Pen SetColor(Color value) => new Pen(value, Width, Data);

        public Pen SetDashStyle(DashStyle value) => new Pen(Color, Width, Data.SetDashStyle(value));

        public Pen SetColorAndWidth(Color color, double width) => new Pen(color, width, Data);

        /// <summary>
        /// All empty pens hash to 0, as they all compare equal in Equals.
        /// </summary>
        public override int GetHashCode()
        {
            if (IsEmpty)
            {
                return 0;
            }
            return Color.GetHashCode() ^ Width.GetHashCode() ^ Data.GetHashCode();
        }

        /// <summary>
        /// Two empty pens are equal whatever their color, width or settings. An empty pen never
        /// equals a non-empty one.
        /// </summary>
        public bool Equals(Pen other)
        {
            var thisIsEmpty = IsEmpty;
            if (thisIsEmpty != other.IsEmpty)
            {
                return false;
            }
            if (thisIsEmpty)
            {
                return true;
            }
            return Color == other.Color && Width == other.Width && Data.Equals(other.Data);
        }

        public override bool Equals(object obj)
        {
            if (obj is Pen other)
            {
                return Equals(other);
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// Emptiness is not checked here. Two zero-width pens with different settings are therefore
        /// unequal.
        /// </summary>
        public bool EqualsExceptColor(Pen other)
        {
            return Width == other.Width && Data.Equals(other.Data);
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            if (IsEmpty)
            {
                return "Empty";
            }
            var result = string.Format(formatProvider, "Color = {0}, Width = {1}", Color.ToString(format, formatProvider), Width.ToString(format, formatProvider));
            // The check is by reference, so only the shared default instance hides the settings
            // part.
            if (Data != defaultData)
            {
                result += ", " + Data.ToString(format, formatProvider);
            }
            return result;
        }

        /// <summary>
        /// The operators reuse Equals, so they share its emptiness rules.
        /// </summary>
        public static bool operator ==(Pen pen1, Pen pen2)
        {
            return pen1.Equals(pen2);
        }

        public static bool operator !=(Pen pen1, Pen pen2)
        {
            return !(pen1 == pen2);
        }
#endregion

        #region PenData

        /// <summary>
        /// Holds the four settings that pens share. PenData has no == overload, so == on it
        /// compares references.
        /// </summary>
        [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
        private sealed class PenData : IEquatable<PenData>, IFormattable
        {
            public readonly PenLineCap LineCap;

            public readonly PenLineJoin LineJoin;

            public readonly double MiterLimit;

            public readonly DashStyle DashStyle;

            public PenData(PenLineCap lineCap, PenLineJoin lineJoin, double miterLimit, DashStyle dashStyle)
            {
                LineCap = lineCap;
                LineJoin = lineJoin;
                MiterLimit = miterLimit;
                DashStyle = dashStyle;
            }

            /// <summary>
            /// Returns the same instance when the style is unchanged, so the shared default can
            /// survive.
            /// </summary>
            public PenData SetDashStyle(DashStyle value)
            {
                if (value == DashStyle)
                {
                    return this;
                }
                return new PenData(LineCap, LineJoin, MiterLimit, value);
            }

            public override int GetHashCode()
            {
                return LineCap.GetHashCode() ^ LineJoin.GetHashCode() ^ MiterLimit.GetHashCode() ^ DashStyle.GetHashCode();
            }

            /// <summary>
            /// Checks for the same reference first, then compares the four fields by value.
            /// </summary>
            public bool Equals(PenData other)
            {
                return (object)this == other || (LineCap == other.LineCap && LineJoin == other.LineJoin && MiterLimit == other.MiterLimit && DashStyle == other.DashStyle);
            }

            public override bool Equals(object obj)
            {
                if (!(obj is PenData other))
                {
                    return false;
                }
                return Equals(other);
            }

            /// <summary>
            /// The format applies to the miter limit and the dash style. Caps and joins print as
            /// enum names.
            /// </summary>
            public string ToString(string format, IFormatProvider formatProvider)
            {
                return string.Format(formatProvider, "LineCap = {0}, LineJoin = {1}, MiterLimit = {2}, DashStyle = {3}", new object[]
                {
                    LineCap,
                    LineJoin,
                    MiterLimit.ToString(format, formatProvider),
                    DashStyle.ToString(format, formatProvider)
                });
            }
        }
        #endregion
    }
}
