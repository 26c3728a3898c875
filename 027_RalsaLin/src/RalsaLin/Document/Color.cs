using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents color as 4 channel structure.
    /// </summary>
    public struct Color : IEquatable<Color>
    {
        readonly int data;

        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="Color"/> struct.
        /// </summary>
        /// <param name="red">The red value.</param>
        /// <param name="green">The green value.</param>
        /// <param name="blue">The blue value.</param>
        public Color(byte red, byte green, byte blue)
        {
            data = unchecked((int)0xFF000000 | (red << 16) | (green << 8) | blue);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Color"/> struct.
        /// </summary>
        /// <param name="hex">The integer value that represnets color, for example 0xFF0000 for Red color.</param>
        public Color(int hex)
        {
            data = unchecked((int)0xFF000000 | hex);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Color"/> struct.
        /// </summary>
        /// <param name="alpha">The alpha.</param>
        /// <param name="red">The red.</param>
        /// <param name="green">The green.</param>
        /// <param name="blue">The blue.</param>
        Color(byte alpha, byte red, byte green, byte blue)
        {
            data = (alpha << 24) | (red << 16) | (green << 8) | blue;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Color" /> struct.
        /// </summary>
        /// <param name="alpha">The alpha.</param>
        /// <param name="color">The color.</param>
        internal Color(byte alpha, Color color)
            : this(alpha, color.R, color.G, color.B)
        { }
        #endregion

        #region Properties

        internal byte A
        {
            get { return (byte)((data & 0xFF000000) >> 24); }
        }

        /// <summary>
        /// Gets the red.
        /// </summary>
        /// <value>
        /// The red.
        /// </value>
        public byte R
        {
            get { return (byte)((data & 0xFF0000) >> 16); }
        }

        /// <summary>
        /// Gets the green.
        /// </summary>
        /// <value>
        /// The green.
        /// </value>
        public byte G
        {
            get { return (byte)((data & 0xFF00) >> 8); }
        }

        /// <summary>
        /// Gets the blue.
        /// </summary>
        /// <value>
        /// The blue.
        /// </value>
        public byte B
        {
            get { return (byte)(data & 0xFF); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsAuto => data == (int)0xFFFFFF;

        /// <summary>
        /// Gets a value indicating whether this instance is empty (not specified).
        /// </summary>
        /// <value>
        /// <c>true</c> if this instance is empty; otherwise, <c>false</c>.
        /// </value>
        public bool IsEmpty
        {
            get { return data == 0; }
        }

        #endregion

        #region Methods
        /// <summary>
        /// Indicates whether the current object is equal to another object of the same type.
        /// </summary>
        /// <param name="other">An object to compare with this object.</param>
        /// <returns>
        /// true if the current object is equal to the <paramref name="other" /> parameter; otherwise, false.
        /// </returns>
        public bool Equals(Color other)
        {
            return data == other.data;
        }

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="obj">The object to compare with the current object.</param>
        /// <returns>
        /// true if the specified object  is equal to the current object; otherwise, false.
        /// </returns>
        public override bool Equals(object obj)
        {
            return obj is Color && Equals((Color)obj);
        }

        /// <summary>
        /// Serves as a hash function for a particular type.
        /// </summary>
        /// <returns>
        /// A hash code for the current <see cref="T:System.Object"/>.
        /// </returns>
        public override int GetHashCode()
        {
            return data;
        }

        /// <summary>
        /// Returns a <see cref="System.String" /> that represents this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String" /> that represents this instance.
        /// </returns>
        public override string ToString()
        {
            return IsEmpty
                ? "Empty"
                : string.Format(CultureInfo.InvariantCulture, "Alpha: {0:X2}, Red: {1:X2}, Green: {2:X2}, Blue: {3:X2}", A, R, G, B);
        }

        /// <summary>
        /// Returns a value indicating whether two color structures are equal.
        /// </summary>
        /// <param name="first">The first.</param>
        /// <param name="second">The second.</param>
        /// <returns>
        /// True if colors are equal; otherwise, false.
        /// </returns>
        public static bool operator ==(Color first, Color second)
        {
            return first.Equals(second);
        }

        /// <summary>
        /// Returns a value indicating whether two color structures are not equal
        /// </summary>
        /// <param name="first">The first.</param>
        /// <param name="second">The second.</param>
        /// <returns>
        /// True if colors are not equal; otherwise, false.
        /// </returns>
        public static bool operator !=(Color first, Color second)
        {
            return !(first == second);
        }

        internal static Color FromHueSaturationLuminance(double h, double s, double l)
        {
            double r = l;
            double g = l;
            double b = l;

            double p2;
            if (l <= 0.5)
                p2 = l * (1.0 + s);
            else
                p2 = l + s - l * s;

            if (p2 > 0.0)
            {
                double p1 = l + l - p2;
                double sv = (p2 - p1) / p2;
                h = h * 6.0;
                int map = (int)h;
                double f = h - map;
                double vsf = p2 * sv * f;
                double mid1 = p1 + vsf;
                double mid2 = p2 - vsf;
                switch (map)
                {
                    case 0:
                        r = p2; g = mid1; b = p1; break;
                    case 1:
                        r = mid2; g = p2; b = p1; break;
                    case 2:
                        r = p1; g = p2; b = mid1; break;
                    case 3:
                        r = p1; g = mid2; b = p2; break;
                    case 4:
                        r = mid1; g = p1; b = p2; break;
                    case 5:
                        r = p2; g = p1; b = mid2; break;
                }
            }

            return new Color(Convert.ToByte(r * 255.0),
                             Convert.ToByte(g * 255.0),
                             Convert.ToByte(b * 255.0));
        }

        internal void GetHueSaturationLuminance(out double h, out double s, out double l)
        {
            double r = R / 255.0;
            double g = G / 255.0;
            double b = B / 255.0;
            h = 0.0;
            s = 0.0;
            l = 0.0;

            double max = Math.Max(r, g);
            max = Math.Max(max, b);
            double min = Math.Min(r, g);
            min = Math.Min(min, b);

            l = (min + max) / 2;
            if (l <= 0.0)
                return;

            double sum = max + min;
            double delta = max - min;
            s = delta;
            if (s > 0.0)
                s /= (l <= 0.5) ? (sum) : (2 - sum);
            else
                return;

            double dr = (max - r) / delta;
            double dg = (max - g) / delta;
            double db = (max - b) / delta;

            if (r == max)
                h = (g == min) ? 5.0 + db : 1.0 - dg;
            else if (g == max)
                h = (b == min) ? 1.0 + dr : 3.0 - db;
            else
                h = (r == min) ? 3.0 + dg : 5.0 - dr;
            h /= 6.0;
        }

        internal static double Contrast(double luminanace1, double luminanace2)
        {
            double l2 = Math.Max(luminanace1, luminanace2);
            double l1 = Math.Min(luminanace1, luminanace2);

            return (l2 + 0.05) / (l1 + 0.05);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double Luminanace
        {
            get
            {
                return (GetLuminanace(R) * 0.2126) + (GetLuminanace(G) * 0.7152) + (GetLuminanace(B) * 0.0722);
            }
        }

        static double GetLuminanace(byte component)
        {
            double i = component / 255.0;
            if (i <= 0.03928)
                return i / 12.92;

            return Math.Pow((i + 0.055) / 1.055, 2.4);
        }
        #endregion

        #region Predefined colors
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly Color Auto = new Color(0, 255, 255, 255);

        /// <summary>
        /// Represents an empty (not specified) color.
        /// </summary>
        public static readonly Color Empty = default(Color);

        /// <summary>
        /// White color.
        /// </summary>
        public static readonly Color White = new Color(255, 255, 255);

        /// <summary>
        /// Black color.
        /// </summary>
        public static readonly Color Black = new Color(0, 0, 0);

        /// <summary>
        /// Blue color.
        /// </summary>
        public static readonly Color Blue = new Color(0, 0, 255);

        /// <summary>
        /// Brown color.
        /// </summary>
        public static readonly Color Brown = new Color(165, 42, 42);

        /// <summary>
        /// Gray color.
        /// </summary>
        public static readonly Color Gray = new Color(128, 128, 128);

        /// <summary>
        /// Green color.
        /// </summary>
        public static readonly Color Green = new Color(0, 255, 0);

        /// <summary>
        /// Orange color.
        /// </summary>
        public static readonly Color Orange = new Color(255, 165, 0);

        /// <summary>
        /// Pink color.
        /// </summary>
        public static readonly Color Pink = new Color(255, 192, 203);

        /// <summary>
        /// Purple color.
        /// </summary>
        public static readonly Color Purple = new Color(128, 0, 128);

        /// <summary>
        /// Red color.
        /// </summary>
        public static readonly Color Red = new Color(255, 0, 0);

        /// <summary>
        /// Yellow color.
        /// </summary>
        public static readonly Color Yellow = new Color(255, 255, 0);

        /// <summary>
        /// Cyan color.
        /// </summary>
        public static readonly Color Cyan = new Color(0x00FFFF);

        /// <summary>
        /// Dark blue color.
        /// </summary>
        public static readonly Color DarkBlue = new Color(0x000080);

        /// <summary>
        /// Dark cyan color.
        /// </summary>
        public static readonly Color DarkCyan = new Color(0x008080);

        /// <summary>
        /// Dark gray color.
        /// </summary>
        public static readonly Color DarkGray = new Color(0x808080);

        /// <summary>
        /// Dark green color.
        /// </summary>
        public static readonly Color DarkGreen = new Color(0x008000);

        /// <summary>
        /// Dark magenta color.
        /// </summary>
        public static readonly Color DarkMagenta = new Color(0x800080);

        /// <summary>
        /// Dark red color.
        /// </summary>
        public static readonly Color DarkRed = new Color(0x800000);

        /// <summary>
        /// Dark yellow color.
        /// </summary>
        public static readonly Color DarkYellow = new Color(0x808000);

        /// <summary>
        /// Light gray color.
        /// </summary>
        public static readonly Color LightGray = new Color(0xC0C0C0);

        /// <summary>
        /// Magenta color.
        /// </summary>
        public static readonly Color Magenta = new Color(0xFF00FF);
        #endregion
    }
}
