/*
 * Defines color spaces: an abstract base with value-style equality and formatting, and three
 * device spaces (gray, RGB, CMYK) exposed as shared instances. Each device space's Convert copies
 * a color from any of the three device spaces into its own components. It writes opacity at index
 * 0 and the channels from index 1, so the target array needs ComponentCount plus one slots. A CMYK
 * source is mapped to RGB first when the target is gray or RGB. The RGB to CMYK path can shape
 * black through an optional context. An unrecognized source space yields a default color and a
 * false result.
 */
using System;

namespace RalsaLin.Drawing
{
    using static Math;
    
    /// <summary>
    /// The debugger shows the formatted value with at most three decimals, in invariant culture.
    /// </summary>
    [System.Diagnostics.DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    abstract class ColorSpace : IEquatable<ColorSpace>, IFormattable
    {
        #region Public members

        /// <summary>
        /// Device spaces compare by reference, so code should use these shared instances; a second
        /// GrayColorSpace would not equal Gray.
        /// </summary>
        public static readonly SolidColorSpace Gray = new GrayColorSpace();
        public static readonly SolidColorSpace Rgb = new RgbColorSpace();
        public static readonly SolidColorSpace Cmyk = new CmykColorSpace();

        #region Instance members

        public abstract bool IsSolid { get; }
        public virtual bool IsEmpty { get { return false; } }
        public abstract ColorSpaceType SpaceType { get; }
        public abstract int ComponentCount { get; }
        public abstract double[] InitialComponents { get; }

        /// <summary>
        /// Sealed so that every subclass routes object equality to the typed Equals; null and
        /// non-ColorSpace arguments give false.
        /// </summary>
        public sealed override bool Equals(object obj)
        {
            var other = obj as ColorSpace;

            if (other == null)
                return false;
            else
                return Equals(other);
        }
        public abstract override int GetHashCode();
        public abstract bool Equals(ColorSpace other);

        public sealed override string ToString()
        {
            return ToString(null, null);
        }

        public abstract string ToString(string format, IFormatProvider formatProvider);

        #endregion

        #region Static members

        /// <summary>
        /// A null left operand equals only null; otherwise the left operand's typed Equals decides.
        /// </summary>
        public static bool operator ==(ColorSpace colorSpace1, ColorSpace colorSpace2)
        {
            if (colorSpace1 is null)
                return colorSpace2 is null;
            else
                return colorSpace1.Equals(colorSpace2);
        }
        public static bool operator !=(ColorSpace colorSpace1, ColorSpace colorSpace2)
        {
            return !(colorSpace1 == colorSpace2);
        }

        #endregion

        #endregion

        #region Non-public members

        #region Instance members

        /// <summary>
        /// True for the Gray and Rgb instances and for any non-solid space, so CMYK and any other
        /// solid space are excluded.
        /// </summary>
        internal bool CanCompactColor
        {
            get
            {
                return this == Gray || this == Rgb || !IsSolid;
            }
        }

        /// <summary>
        /// Limits a value to [min, max], which defaults to [0, 1]. For example, -0.2 becomes 0 and
        /// 1.3 becomes 1.
        /// </summary>
        protected static double Clamp(double value, double min = 0, double max = 1)
        {
            return Min(max, Max(min, value));
        }

        #endregion

        #region DeviceColorSpace class

        /// <summary>
        /// Base of the three device spaces. Equality is reference identity, the hash comes from the
        /// space type, and ToString ignores format and provider and prints the enum name.
        /// </summary>
        abstract class DeviceColorSpace : SolidColorSpace
        {
            public sealed override bool IsDevice { get { return true; } }

            public sealed override int GetHashCode()
            {
                return SpaceType.GetHashCode();
            }
            public sealed override bool Equals(ColorSpace other)
            {
                return ReferenceEquals(this, other);
            }

            public sealed override string ToString(string format, IFormatProvider formatProvider)
            {
                return SpaceType.ToString();
            }
        }

        #endregion

        #region GrayColorSpace class

        sealed class GrayColorSpace : DeviceColorSpace
        {
            public override ColorSpaceType SpaceType { get { return ColorSpaceType.Gray; } }
            public override int ComponentCount { get { return 1; } }

            /// <summary>
            /// The same array instance is returned on every call, and it holds a single zero.
            /// </summary>
            static readonly double[] initialComponents = new double[1];
            public override double[] InitialComponents { get { return initialComponents; } }

            public override bool Convert(Color color, double[] components, IColorConvertContext convertContext = null)
            {
                // Slot 0 always receives the source opacity, and the gray level goes in slot 1.
                components[0] = color.Opacity;

                switch (color.Space.SpaceType)
                {
                    case ColorSpaceType.Gray:
                        components[1] = color[0];
                        return true;
                    case ColorSpaceType.Rgb:
                        // The weights sum to 1, so white gives 1 and pure red (1, 0, 0) gives
                        // 0.30.
                        components[1] = 0.30 * color[0] + 0.59 * color[1] + 0.11 * color[2];
                        return true;
                    case ColorSpaceType.Cmyk:
                        // CMYK is first mapped to RGB by AdobeCmykToRgbSamples and then weighted
                        // the same way as RGB.
                        AdobeCmykToRgbSamples.Convert(color[0], color[1], color[2], color[3],
                            out var r, out var g, out var b);
                        components[1] = 0.30 * r + 0.59 * g + 0.11 * b;
                        return true;
                    default:
                        // An unrecognized source space leaves the gray level at 0 and reports
                        // failure.
                        components[1] = 0;
                        return false;
                }
            }
        }

        #endregion

        #region RgbColorSpace class

        sealed class RgbColorSpace : DeviceColorSpace
        {
            public override ColorSpaceType SpaceType { get { return ColorSpaceType.Rgb; } }
            public override int ComponentCount { get { return 3; } }

            static readonly double[] initialComponents = new double[3];
            public override double[] InitialComponents { get { return initialComponents; } }

            public override bool Convert(Color color, double[] components, IColorConvertContext convertContext = null)
            {
                components[0] = color.Opacity;

                switch (color.Space.SpaceType)
                {
                    // A gray source spreads one level to all three channels, so 0.5 becomes (0.5,
                    // 0.5, 0.5).
                    case ColorSpaceType.Gray:
                        var gray = color[0];
                        components[1] = gray;
                        components[2] = gray;
                        components[3] = gray;
                        return true;
                    case ColorSpaceType.Rgb:
                        components[1] = color[0];
                        components[2] = color[1];
                        components[3] = color[2];
                        return true;
                    case ColorSpaceType.Cmyk:
                        AdobeCmykToRgbSamples.Convert(color[0], color[1], color[2], color[3],
                            out var r, out var g, out var b);
                        components[1] = r;
                        components[2] = g;
                        components[3] = b;
                        return true;
                    default:
                        // An unrecognized source gives black with a false result.
                        components[1] = 0;
                        components[2] = 0;
                        components[3] = 0;
                        return false;
                }
            }
        }

        #endregion

        #region CmykColorSpace class

        sealed class CmykColorSpace : DeviceColorSpace
        {
            public override ColorSpaceType SpaceType { get { return ColorSpaceType.Cmyk; } }
            public override int ComponentCount { get { return 4; } }

            /// <summary>
            /// Starts at K = 1 with no C, M or Y, which is black, like the zero-filled gray and RGB
            /// defaults.
            /// </summary>
            static readonly double[] initialComponents = new double[] { 0.0, 0.0, 0.0, 1.0 };
            public override double[] InitialComponents { get { return initialComponents; } }

            public override bool Convert(Color color, double[] components, IColorConvertContext convertContext = null)
            {
                components[0] = color.Opacity;

                switch (color.Space.SpaceType)
                {
                    case ColorSpaceType.Gray:
                        {
                            components[1] = 0;
                            components[2] = 0;
                            components[3] = 0;
                            var gray = color[0];
                            // A gray source maps only to the black channel, inverted: gray 0.25
                            // gives K 0.75 with C, M and Y at 0.
                            components[4] = 1 - gray;
                            return true;
                        }
                    case ColorSpaceType.Rgb:
                        {
                            // C, M and Y are the RGB complements, and their minimum is the shared
                            // part that black can take over.
                            var cyan = 1 - color[0];
                            var magenta = 1 - color[1];
                            var yellow = 1 - color[2];
                            var blackTemp = Min(cyan, Min(magenta, yellow));

                            static double DefaultUndercolorRemoval(double k) => k;
                            // Undercolor removal sets the amount subtracted from each of C, M and
                            // Y. Without a context function it is the identity, so the whole
                            // shared part is removed.
                            var ucr = convertContext?.UndercolorRemoval ?? DefaultUndercolorRemoval;
                            var blackCorrection = ucr(blackTemp);

                            components[1] = Clamp(cyan - blackCorrection);      // C, corrected for black.
                            components[2] = Clamp(magenta - blackCorrection);   // M, corrected for black.
                            components[3] = Clamp(yellow - blackCorrection);    // Y, corrected for black.

                            // Black generation turns the shared part into K, and it is the
                            // identity by default. For example, RGB (0.2, 0.4, 0.6) gives C, M, Y
                            // of 0.8, 0.6, 0.4, a shared part of 0.4, and a result of (0.4, 0.2,
                            // 0, 0.4).
                            static double DefaultBlackGeneration(double k) => k;
                            var gcr = convertContext?.BlackGeneration ?? DefaultBlackGeneration;

                            components[4] = Clamp(gcr(blackTemp));              // K
                            return true;
                        }
                    case ColorSpaceType.Cmyk:
                        components[1] = color[0];
                        components[2] = color[1];
                        components[3] = color[2];
                        components[4] = color[3];
                        return true;
                    default:
                        components[1] = 0;
                        components[2] = 0;
                        components[3] = 0;
                        // An unrecognized source gives CMYK black (K = 1) with a false result.
                        components[4] = 1;
                        return false;
                }
            }
        }

        #endregion

        #endregion
    }
}
