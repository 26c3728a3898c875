/*
 * Holds a color in one of two forms: packed form keeps a 32-bit ARGB value with a null component
 * list and serves byte-built gray, RGB and pattern colors, while component form keeps a double
 * opacity and a list of component values for any color space. A shared empty array, compared by
 * reference, marks component-form colors that use their space's initial components. Nearly every
 * member branches on which form is present. Conversions to and from GDI+ and WPF colors and
 * brushes go through TryGetArgb for solid spaces and through gradient stops for linear gradients.
 * WPF brushes also carry the source Color as an attached value, so converting the brush back
 * returns that Color.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Text;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Represents a color.
    /// </summary>
    [DebuggerDisplay("{" + nameof(Color.ToString) + "(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct Color : IEquatable<Color>, IFormattable
    {
        /// <summary>
        /// Selects the alpha byte, bits 24-31, of a packed ARGB value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public const int OpacityMask = unchecked((int)0xff000000);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ColorSpace space;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int argb;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly double opacity;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IList<double> components;

        /// <summary>
        /// A default instance: null space, which reads as Gray, argb 0 and null components, so
        /// Opacity is 0 and IsEmpty is true.
        /// </summary>
        public readonly static Color Empty;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly double[] InitialComponents = new double[0];

        /// <summary>
        /// Initializes a new instance of <see cref="Color"/> structure with a gray color of specified opacity and brightness.
        /// </summary>
        /// <param name="a">A value in the range 0-255 which specifies the opacity of the returned color. 0 is transparent; 255 is opaque.</param>
        /// <param name="r">A value in the range 0-255 which specifies the brightness of the returned color. 0 is black; 255 is white.</param>
        public Color(byte a, byte r, byte g, byte b) : this((ColorSpace)(r == g && r == b ? ColorSpace.Gray : ColorSpace.Rgb), (a << 24) | (r << 16) | (g << 8) | b)
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="Color"/> structure with specified opacity and RGB color brightness components.
        /// </summary>
        /// <param name="a">A value in the range 0.0-1.0 which specifies the opacity of the returned color. 0 is transparent; 1 is opaque.</param>
        /// <param name="r">A value in the range 0.0-1.0 which specifies the R component of the returned color. 0 is black; 1 is white.</param>
        public Color(double a, double r, double g, double b) : this(ToByte(a), ToByte(r), ToByte(g), ToByte(b))
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="Color"/> structure with specified pattern color space.
        /// </summary>
        public Color(PatternColorSpace space) : this(space, unchecked((int)0xff000000))
        {
        }

        /// <summary>
        /// Packed form. The byte constructor picks Gray when r, g and b are equal, so a=255,
        /// r=g=b=128 gives Gray with argb 0xFF808080. The pattern constructor also lands here with
        /// alpha 255.
        /// </summary>
        private Color(ColorSpace space, int argb)
        {
            this.space = space;
            this.argb = argb;
            this.opacity = 0;
            this.components = null;
        }

        /// <summary>
        /// Component form. A null list becomes the sentinel, so components is never null here and
        /// this form stays distinct from packed form. Opacity is stored as given, without clamping.
        /// </summary>
        public Color(ColorSpace space, double opacity, IList<double> components)
        {
            this.space = space;
            this.argb = 0;
            this.opacity = opacity;
            this.components = components ?? InitialComponents;
        }

        /// <summary>
        /// Creates a <see cref="Color"/> structure that has specified 32-bit ARGB value.
        /// </summary>
        /// <param name="argb">The 32-bit ARGB value.</param>
        public static Color FromArgb(int argb)
        {
            // Each shift plus byte cast takes one channel. 0x80FF0000 gives a=128, r=255, g=0,
            // b=0, an Rgb color; equal channels would pick Gray.
            return new Color((byte)(argb >> 24), (byte)(argb >> 16), (byte)(argb >> 8), (byte)argb);
        }

        /// <summary>
        /// Gets a value indicating whether this <see cref="Color"/> color is empty.
        /// </summary>
        public bool IsEmpty => this.Opacity == 0 || this.Space.IsEmpty;

        /// <summary>
        /// Gets a <see cref="ColorSpace"/> this color is based on.
        /// </summary>
        public ColorSpace Space => this.space ?? ColorSpace.Gray;

        /// <summary>
        /// Gets the opacity level of this <see cref="Color"/>.
        /// </summary>
        public double Opacity
        {
            // In packed form the alpha byte is scaled by 1/255, so alpha 128 reads as about 0.502.
            get => this.components == null ? ToDouble((byte)(argb >> 24)) : this.opacity;
        }

        /// <summary>
        /// Opacity to use for PDF output. For a gradient space it is scaled by the mean opacity of
        /// the stops: opacity 1 with stop opacities 1.0 and 0.5 gives 0.75. Other non-solid spaces
        /// return Opacity unchanged.
        /// </summary>
        public double PdfOpacity
        {
            get
            {
                var opacity = this.Opacity;

                var space = this.Space;
                if (space.IsSolid) return opacity;

                GradientColorSpace gradient = space as GradientColorSpace;
                if (gradient != null)
                {
                    double tmp = 0;
                    for (int i = 0; i < gradient.GradientStopsCount; i++)
                        tmp += gradient[i].Color.Opacity;
                    opacity *= tmp / gradient.GradientStopsCount;
                }
                return opacity;
            }
        }

        /// <summary>
        /// Gets a color space component value at the specified index.
        /// </summary>
        public double this[int index]
        {
            // In packed form the shift is (2 - index) * 8, so index 0 reads red, 1 green and 2
            // blue. For argb 0xFF336699, index 1 gives 0x66/255 = 0.4. A packed Gray color reads
            // red at index 0, which equals the other channels. The sentinel reads the space's
            // initial components.
            get => this.components == null ? ToDouble((byte)(argb >> ((2 - index) * 8))) : (this.components == InitialComponents ? this.Space.InitialComponents[index] : this.components[index]);
        }

        /// <summary>
        /// Retrieves ARGB values of this instance.
        /// </summary>
        public bool TryGetArgb(out byte a, out byte r, out byte g, out byte b)
        {
            // Only solid spaces yield ARGB values. Pattern colors are stored in packed form too,
            // so this test comes before the packed-form check.
            if (this.Space.IsSolid)
            {
                if (this.components == null)
                {
                    a = (byte)(argb >> 24);
                    r = (byte)(argb >> 16);
                    g = (byte)(argb >> 8);
                    b = (byte)(argb);
                    return true;
                }

                // Component form: opacity is rounded to a byte, and components are in the 0.0-1.0
                // range.
                a = ToByte(opacity);
                if (this.components != InitialComponents)
                {
                    switch (this.Space.SpaceType)
                    {
                        case ColorSpaceType.Gray:
                            // Gray has one component, which is copied to all three channels.
                            r = g = b = ToByte(this.components[0]);
                            return true;
                        case ColorSpaceType.Rgb:
                            r = ToByte(this.components[0]);
                            g = ToByte(this.components[1]);
                            b = ToByte(this.components[2]);
                            return true;
                        case ColorSpaceType.Cmyk:
                            // Each channel is 1 - min(1, ink + K). For C=0.2 and K=0.5, r =
                            // ToByte(0.3) = 77.
                            var k = this.components[3];
                            r = ToByte(1 - Math.Min(1, this.components[0] + k));
                            g = ToByte(1 - Math.Min(1, this.components[1] + k));
                            b = ToByte(1 - Math.Min(1, this.components[2] + k));
                            return true;
                    }
                }
                else
                {
                    // A color that uses its space's initial components comes out as black in these
                    // three spaces, with the stored opacity.
                    switch (this.Space.SpaceType)
                    {
                        case ColorSpaceType.Gray:
                        case ColorSpaceType.Rgb:
                        case ColorSpaceType.Cmyk:
                            r = g = b = 0;
                            return true;
                    }
                }
            }

            // Non-solid spaces, and solid space types not listed above, report false with all four
            // bytes zero.
            a = r = g = b = 0;
            return false;
        }

        /// <summary>
        /// Retrieves a 32-bit ARGB value of this instance.
        /// </summary>
        public int ToArgb()
        {
            // Packed solid colors already hold the answer. Packed pattern colors fail this test
            // and end up returning 0 below.
            if (this.Space.IsSolid && this.components == null)
            {
                return argb;
            }
            // When a is 128 or more, the shift sets the sign bit, so the result can be negative.
            if (this.TryGetArgb(out var a, out var r, out var g, out var b))
            {
                return (a << 24) | (r << 16) | (g << 8) | b;
            }
            // Colors without an ARGB value come out as 0, transparent black.
            return 0;
        }

        /// <summary>
        /// Retrieves a value indicating whether this instance has color space components, storing into specified variable.
        /// </summary>
        public bool TryGetValue<T>(out T value) where T : class, IList<double>
        {
            // Packed colors have null components, so they enter this branch and fail the cast. The
            // sentinel fails too. Success needs an explicit list whose runtime type is T.
            if (this.components != InitialComponents)
            {
                value = this.components as T;
                return value != null;
            }
            value = null;
            return false;
        }

        public Color To(SolidColorSpace colorSpace, IColorConvertContext convertContext = null)
        {
            // A null target or the current space returns the color unchanged.
            if (colorSpace == null || colorSpace == this.Space)
            {
                return this;
            }
            // A packed Gray color already stores r=g=b, so relabeling it as Rgb keeps every byte.
            if (this.components == null && this.Space == ColorSpace.Gray && colorSpace == ColorSpace.Rgb)
            {
                return new Color(ColorSpace.Rgb, this.argb);
            }
            // The target space's own initial components are used, not converted values; opacity is
            // kept.
            if (this.components == InitialComponents)
            {
                return new Color(colorSpace, this.opacity, null);
            }
            // The target space fills a new array sized to its component count. Opacity goes
            // through the property so packed colors keep their alpha.
            var converted = new double[colorSpace.ComponentCount];
            colorSpace.Convert(this, converted, convertContext);
            return new Color(colorSpace, this.Opacity, converted);
        }

        /// <summary>
        /// Returns a copy of this <see cref="Color"/> structure with adjusted opacity level.
        /// </summary>
        /// <param name="value">A value in the range 0.0-1.0 which specifies the opacity of the returned color. 0 is transparent; 1 is opaque.</param>
        public Color SetOpacity(double value)
        {
            // Packed form replaces only the alpha byte: 0xFF336699 with 0.5 becomes 0x80336699
            // (ToByte(0.5) = 128). Component form reuses the same list reference, and null
            // recreates the sentinel.
            if (this.components == null)
            {
                return new Color(space, (ToByte(value) << 24) | (argb & 0xffffff));
            }
            else
            {
                return new Color(space, value, this.components == InitialComponents ? null : this.components);
            }
        }

        /// <summary>
        /// Returns a copy of this <see cref="Color"/> structure with adjusted opacity level.
        /// </summary>
        /// <param name="value">A value in the range 0-255 which specifies the opacity of the returned color. 0 is transparent; 255 is opaque.</param>
        public Color SetOpacity(byte value)
        {
            // Same as the double overload, but the byte is used directly, or scaled to 0.0-1.0 in
            // component form.
            if (this.components == null)
            {
                return new Color(space, (value << 24) | (argb & 0xffffff));
            }
            else
            {
                return new Color(space, ToDouble(value), this.components == InitialComponents ? null : this.components);
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException for non-pattern spaces. The result comes from the
        /// pattern constructor, so its opacity is 1 whatever this color's opacity was.
        /// </summary>
        public Color SetPatternTransform(Matrix transform)
        {
            var space = (PatternColorSpace)this.Space;
            return new Color(space.SetTransform(transform));
        }

        /// <summary>
        /// Orders colors from bright to dark: a brighter this gives -1. Both colors go to RGB and
        /// compare r + 2g + b first, then b + 2g, then g. Green (0,1,0) scores 2 and red (1,0,0)
        /// scores 1, so green against red returns -1.
        /// </summary>
        public int CompareBrightness(Color other)
        {
            var rgb = this.To(ColorSpace.Rgb);
            var otherRgb = other.To(ColorSpace.Rgb);

            double r = rgb[0], g = rgb[1], b = rgb[2];
            double otherR = otherRgb[0], otherG = otherRgb[1], otherB = otherRgb[2];

            double tmp = (r + b + 2 * g) - (otherR + otherB + 2 * otherG);
            if (tmp < 0) return 1; else if (tmp > 0) return -1;

            tmp = (b + 2 * g) - (otherB + 2 * otherG);
            if (tmp < 0) return 1; else if (tmp > 0) return -1;

            tmp = g - otherG;
            if (tmp < 0) return 1; else if (tmp > 0) return -1;

            return 0;
        }

        public static bool Equals(Color color1, Color color2, bool ignoreOpacity)
        {
            if (color1.Space != color2.Space)
            {
                return false;
            }
            // Two packed colors compare the low 24 bits and then the alpha byte, unless opacity is
            // ignored.
            if (color1.components == null && color2.components == null) // Hot path
            {
                return ((color1.argb & 0xffffff) == (color2.argb & 0xffffff))
                    && (ignoreOpacity || (color1.argb & unchecked((int)0xff000000)) == (color2.argb & unchecked((int)0xff000000)));
            }
            // A packed color's null list differs from the sentinel, so a packed color against an
            // explicit list is compared component by component through the indexer.
            var emult = color1.components != InitialComponents;
            var eb = color2.components != InitialComponents;
            if (emult && eb)
            {
                for (int i = 0, count = color1.Space.ComponentCount; i < count; i++)
                {
                    if (color1[i] != color2[i])
                    {
                        return false;
                    }
                }
            }
            else if (emult != eb)
            {
                // One side uses initial components and the other does not, so they count as
                // different even if the values match.
                return false;
            }
            // Opacity goes through the property, so packed alpha and stored doubles compare on the
            // same 0.0-1.0 scale.
            return ignoreOpacity || (color1.Opacity == color2.Opacity);
        }

        /// <summary>
        /// XORs the space hash with the hashes of the indexer values and Opacity. These are the
        /// same values that full-opacity Equals reads.
        /// </summary>
        public override int GetHashCode()
        {
            int argb = this.Space.GetHashCode();
            for (int i = 0, count = this.Space.ComponentCount; i < count; i++)
            {
                argb ^= this[i].GetHashCode();
            }
            argb ^= this.Opacity.GetHashCode();
            return argb;
        }

        public bool Equals(Color other)
        {
            return Equals(this, other, false);
        }

        public override bool Equals(object obj)
        {
            return (obj is Color color) && this.Equals(color);
        }

        public override string ToString() => this.ToString(null, null);

        /// <summary>
        /// Empty colors, meaning zero opacity or an empty space, print as "Empty". Others print the
        /// space name, components in parentheses, then the opacity. The builder's capacity assumes
        /// about 7 characters per component.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider)
        {
            if (this.IsEmpty)
            {
                return "Empty";
            }

            string space = this.Space.ToString();
            int count = this.Space.ComponentCount;
            var builder = StringBuilderCache.Acquire(space.Length + (count * 7) + 15);
            var separator = Util.GetNumericListSeparator(formatProvider);
            builder.Append(space);
            if (count > 0)
            {
                builder.Append('(');
                for (int i = 0; i < count; i++)
                {
                    builder.Append(this[i].ToString(format, formatProvider)).Append(separator).Append(' ');
                }
                // Trims the last two characters added after the final component, before the
                // closing parenthesis.
                builder.Length -= 2;
                builder.Append(')');
            }
            builder.Append(", Opacity=").Append(this.Opacity.ToString(format, formatProvider));
            return StringBuilderCache.ReleaseAndToString(builder);
        }

        /// <summary>
        /// Includes opacity; for an opacity-blind comparison use the static Equals with
        /// ignoreOpacity.
        /// </summary>
        public static bool operator ==(Color color1, Color color2)
        {
            return (color1.Equals(color2));
        }

        public static bool operator !=(Color color1, Color color2)
        {
            return !(color1 == color2);
        }

        /// <summary>
        /// Maps 0-255 onto 0.0-1.0.
        /// </summary>
        private static double ToDouble(byte value)
        {
            return value / 255.0;
        }

        /// <summary>
        /// Expects 0.0-1.0 and rounds to the nearest byte by adding 0.5 before truncating: 0.5
        /// gives 127.5 + 0.5 = 128.
        /// </summary>
        internal static byte ToByte(double value)
        {
            return (byte)(value * 255.0 + 0.5);
        }

        /// <summary>
        /// Packed colors read argb directly; component-form colors go through ToArgb.
        /// </summary>
        public static implicit operator System.Drawing.Color (Color value) => System.Drawing.Color.FromArgb(value.components == null ? value.argb : value.ToArgb());

        /// <summary>
        /// Uses the byte constructor, so a GDI+ color with equal channels becomes a Gray color.
        /// </summary>
        public static implicit operator Color (System.Drawing.Color value) => new Color(value.A, value.R, value.G, value.B);

        /// <summary>
        /// Empty colors give null. Solid colors give a SolidBrush through the packed ARGB value.
        /// Only linear gradients give a gradient brush; other gradients and patterns give null.
        /// </summary>
        public static explicit operator System.Drawing.Brush(Color value)
        {
            if (value.IsEmpty)
            {
                return null;
            }
            System.Drawing.Brush brush;
            var space = value.Space;
            if (space.IsSolid)
            {
                brush = new System.Drawing.SolidBrush(value);
            }
            else
            {
                switch (space as GradientColorSpace)
                {
                    case GradientColorSpace gradient:
                        int count = gradient.GradientStopsCount;
                        var colors = new System.Drawing.Color[gradient.GradientStopsCount];
                        var positions = new float[count];
                        for (int i = 0; i < count; i++)
                        {
                            var stop = gradient[i];
                            colors[i] = stop.Color;
                            positions[i] = (float)stop.Offset;
                        }
                        // The blend carries every stop, and the brush's own start and end colors
                        // are taken from the first and last stops.
                        var colorBlend = new System.Drawing.Drawing2D.ColorBlend(count) { Colors = colors, Positions = positions };
                        switch (gradient.SpaceType)
                        {
                            case ColorSpaceType.LinearGradient:
                                var linear = (LinearGradientColorSpace)gradient;
                                brush = new System.Drawing.Drawing2D.LinearGradientBrush((System.Drawing.PointF)linear.StartPoint, (System.Drawing.PointF)linear.EndPoint, colors[0], colors[count - 1])
                                {
                                    InterpolationColors = colorBlend
                                };
                                // The transform is copied only when it is not identity.
                                if (!linear.Transform.IsIdentity)
                                {
                                    ((System.Drawing.Drawing2D.LinearGradientBrush)brush).Transform = (System.Drawing.Drawing2D.Matrix)linear.Transform;
                                }
                                break;
                            default: return null;
                        }
                        break;
                    default: return null;
                }
            }
            return brush;
        }

        /// <summary>
        /// Solid brushes use the implicit GDI+ conversion. Linear gradient brushes become a linear
        /// gradient space built from their interpolation stops, with an identity transform. Null
        /// and any other brush type give Empty.
        /// </summary>
        public static Color FromGdiBrush(System.Drawing.Brush value, Path boundingPath)
        {
            
            switch (value)
            {
                case System.Drawing.SolidBrush solidBrush:
                    return solidBrush.Color;
                case System.Drawing.Drawing2D.LinearGradientBrush linearGradientBrush:
                    var interpolationColors = linearGradientBrush.InterpolationColors;
                    var stops = new GradientStop[interpolationColors.Colors.Length];
                    for (int i = 0; i < stops.Length; i++) stops[i] = new GradientStop(interpolationColors.Colors[i], interpolationColors.Positions[i]);
                    // The start and end points come from the brush transform through
                    // GetStartEndPoints.
                    GetStartEndPoints((Rect)linearGradientBrush.Rectangle, boundingPath.Bounds, (Matrix)linearGradientBrush.Transform, out var startPoint, out var endPoint);
                    return new Color(new LinearGradientColorSpace(stops, startPoint, endPoint, Matrix.Identity));
                case null:
                    return Empty;
                default:
                    return Empty;
            }
        }

        /// <summary>
        /// The transform is split into parts, and only its rotation angle is used to pick the
        /// gradient end points.
        /// </summary>
        private static void GetStartEndPoints(Rect brushRectangle, Rect bounds, Matrix transform, out Point startPoint, out Point endPoint)
        {
            transform.Decompose(out var translation, out var scale, out var angle, out var center);
            LinearGradientColorSpace.FromAngle(angle, out startPoint, out endPoint);
        }

        /// <summary>
        /// Converts a <see cref="Color"/> to a <see cref="System.Windows.Media.Color"/>.
        /// </summary>
        public static implicit operator System.Windows.Media.Color(Color value)
        {
            // Colors without an ARGB value, such as patterns and gradients, map to the default WPF
            // color, with all channels zero.
            return value.TryGetArgb(out var a, out var r, out var g, out var b) ? System.Windows.Media.Color.FromArgb(a, r, g, b) : default;
        }

        /// <summary>
        /// Converts a <see cref="System.Windows.Media.Color"/> to a <see cref="Color"/>.
        /// </summary>
        public static implicit operator Color(System.Windows.Media.Color value)
        {
            // As with GDI+, equal R, G and B channels produce a Gray color.
            return new Color(value.A, value.R, value.G, value.B);
        }

        /// <summary>
        /// Converts a <see cref="Color"/> to a <see cref="System.Windows.Media.Brush"/>.
        /// </summary>
        public static explicit operator System.Windows.Media.Brush(Color value)
        {
            // Empty colors give null. Solid colors give a SolidColorBrush. Only linear gradients
            // give a gradient brush; anything else gives null.
            if (value.IsEmpty)
            {
                return null;
            }
            System.Windows.Media.Brush brush;
            var space = value.Space;
            if (space.IsSolid)
            {
                brush = new System.Windows.Media.SolidColorBrush(value);
            }
            else
            {
                switch (space as GradientColorSpace)
                {
                    case GradientColorSpace gradient:
                        var stops = new System.Windows.Media.GradientStopCollection(gradient.GradientStopsCount);
                        for (int i = 0; i < gradient.GradientStopsCount; i++)
                        {
                            // Each stop is converted with GradientStop's explicit conversion,
                            // keeping stop order.
                            stops.Add((System.Windows.Media.GradientStop)gradient[i]);
                        }
                        switch (gradient.SpaceType)
                        {
                            case ColorSpaceType.LinearGradient:
                                var linear = (LinearGradientColorSpace)gradient;
                                brush = new System.Windows.Media.LinearGradientBrush(stops, (System.Windows.Point)linear.StartPoint, (System.Windows.Point)linear.EndPoint);
                                if (!linear.Transform.IsIdentity)
                                {
                                    // Set only for a non-identity matrix, so identity gradients
                                    // keep the brush's default transform.
                                    brush.Transform = (System.Windows.Media.Transform)linear.Transform;
                                }
                                break;
                            default: return null;
                        }
                        break;
                    default: return null;
                }
            }
            // Stores the source Color on the brush so the reverse conversion can return it
            // exactly, space and components included.
            RalsaLinAttachedPropertyStore.SetRalsaLinColor(brush, value);
            return brush.AsFrozen();
        }

        /// <summary>
        /// Converts a <see cref="System.Windows.Media.Brush"/> to a <see cref="Color"/>.
        /// </summary>
        public static explicit operator Color(System.Windows.Media.Brush value)
        {
            // Null brushes map to Empty.
            if (value == null)
            {
                return Empty;
            }
            // A Color attached by the forward conversion takes priority over rebuilding one from
            // the brush.
            var borrowedColor = RalsaLinAttachedPropertyStore.GetRalsaLinColor(value);
            if (borrowedColor != null)
            {
                return borrowedColor.GetValueOrDefault();
            }
            switch (value)
            {
                case System.Windows.Media.SolidColorBrush solidBrush:
                    return solidBrush.Color;
                // Stops are converted for any gradient brush, but only a linear brush produces a
                // color; other gradients return Empty.
                case System.Windows.Media.GradientBrush gradientBrush:
                    var stops = new GradientStop[gradientBrush.GradientStops.Count];
                    for (int i = 0; i < stops.Length; i++)
                        stops[i] = (GradientStop)gradientBrush.GradientStops[i];

                    switch (gradientBrush)
                    {
                        case System.Windows.Media.LinearGradientBrush linearBrush:
                            // Unlike the GDI+ path, the brush's own start, end and transform are
                            // kept.
                            return new Color(new LinearGradientColorSpace(stops, (Point)linearBrush.StartPoint, (Point)linearBrush.EndPoint, (Matrix)linearBrush.Transform));
                        default:
                            return Empty;
                    }
                default:
                    return Empty;
            }
        }
    }
}
