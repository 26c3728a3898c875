/*
 * Immutable pairing of a color with its offset along a gradient, compared by both values and
 * convertible to and from the WPF gradient stop type.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Windows.Media;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// The debugger shows the color and offset with up to three decimals, using invariant number
    /// formatting.
    /// </summary>
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal readonly struct GradientStop : IEquatable<GradientStop>, IFormattable
    {
        public GradientStop(Color color, double offset)
        {
            this.Color = color;
            this.Offset = offset;
        }

        public Color Color { get; }

        public double Offset { get; }

        public override int GetHashCode() => Color.GetHashCode() ^ this.Offset.GetHashCode();

        /// <summary>
        /// Offsets are compared with ==, so a stop with a NaN offset equals no stop, not even
        /// itself.
        /// </summary>
        public bool Equals(GradientStop other) => this.Color == other.Color && this.Offset == other.Offset;

        public override bool Equals(object obj) => obj is GradientStop stop && this.Equals(stop);

        public override string ToString() => this.ToString(null, null);

        /// <summary>
        /// The same format and provider are applied to both the color and the offset.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider) => this.Color.ToString(format, formatProvider) + ", Offset=" + this.Offset.ToString(format, formatProvider);

        public static bool operator ==(GradientStop stop1, GradientStop stop2) => stop1.Color == stop2.Color && stop1.Offset == stop2.Offset;

        public static bool operator !=(GradientStop stop1, GradientStop stop2) => !(stop1 == stop2);

        public static explicit operator GradientStop(System.Windows.Media.GradientStop value) => new GradientStop((Color)value.Color, value.Offset);
        public static explicit operator System.Windows.Media.GradientStop(GradientStop value) => new System.Windows.Media.GradientStop((System.Windows.Media.Color)value.Color, value.Offset).AsFrozen();
    }
}
