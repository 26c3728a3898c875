using System;
using System.Diagnostics;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// The debugger shows up to three decimals with invariant formatting, for example "[1.5, 2, 0,
    /// 0]".
    /// </summary>
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal struct Thickness : IEquatable<Thickness>, IFormattable
    {
        /// <summary>
        /// Static instance of a Thickness structure with all of the properties set to <see cref="double.NaN"/>.
        /// </summary>
        public static Thickness NaN
            => new Thickness(double.NaN);

        /// <summary>
        /// Gets or sets the left component of the thickness structure.
        /// </summary>
        public double Left { get; set; }

        /// <summary>
        /// Gets or sets the Top coordinate value of the thickness structure.
        /// </summary>
        public double Top { get; set; }

        /// <summary>
        /// Gets or sets the Rigth coordinate value of the Thickness structure.
        /// </summary>
        public double Right { get; set; }

        /// <summary>
        /// Gets or sets the Bottom coordinate value of the Thickness structure.
        /// </summary>
        public double Bottom { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="Thickness"/> structure that has the specified uniform length on each side.
        /// </summary>
        public Thickness(double uniformLength)
            => Bottom = Right = Top = Left = uniformLength;

        /// <summary>
        /// Initializes a new instance of the <see cref="Thickness"/> structure that has specific lengths (supplied as a <see cref="double"/>) applied to each side of the rectangle.
        /// </summary>
        public Thickness(double left, double top, double right, double bottom)
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        /// <summary>
        /// Gets a value that indicates whether any of the components of a <see cref="Thickness"/> structure has the value <see cref="double.NaN"/>.
        /// </summary>
        public bool IsNaN => double.IsNaN(Left) || double.IsNaN(Top) || double.IsNaN(Right) || double.IsNaN(Bottom);

        public override int GetHashCode()
        {
            // XOR of the four sides, so permuted values such as (1,2,0,0) and (2,1,0,0) hash
            // alike; equality still tells them apart.
            return Left.GetHashCode() ^ Top.GetHashCode() ^ Right.GetHashCode() ^ Bottom.GetHashCode();
        }

        public bool Equals(Thickness other)
        {
            return this == other;
        }

        public override bool Equals(object obj)
        {
            if (obj is Thickness t)
            {
                return this == t;
            }
            return false;
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        public string ToString(string format, IFormatProvider formatProvider)
        {
            // The list separator comes from the format provider so that culture-specific decimal
            // commas stay unambiguous, for example "[1,5; 2; 0; 0]".
            string separator = Util.GetNumericListSeparator(formatProvider) + " ";

            return "[" + Left.ToString(format, formatProvider) + separator +
                         Top.ToString(format, formatProvider) + separator +
                         Right.ToString(format, formatProvider) + separator +
                         Bottom.ToString(format, formatProvider) + "]";
        }

        public static bool operator ==(Thickness t1, Thickness t2)
        {
            // Uses the NaN-aware helper, so Thickness.NaN equals itself even though NaN == NaN is
            // false for doubles.
            return
                Equals(t1.Left, t2.Left) &&
                Equals(t1.Top, t2.Top) &&
                Equals(t1.Right, t2.Right) &&
                Equals(t1.Bottom, t2.Bottom);
        }

        public static bool operator !=(Thickness t1, Thickness t2)
        {
            return !(t1 == t2);
        }

        /// <summary>
        /// Negates each component of the thickness.
        /// </summary>
        public static Thickness operator -(Thickness t)
        {
            // NaN sides remain NaN after negation.
            return new Thickness(-t.Left, -t.Top, -t.Right, -t.Bottom);
        }

        /// <summary>
        /// Multiplies each component of the thickness by the specified factor.
        /// </summary>
        public static Thickness operator *(Thickness t, double factor)
        {
            // A factor of NaN or infinity spreads to every side; for example (1,2,3,4) * 2 gives
            // (2,4,6,8).
            return new Thickness(t.Left * factor, t.Top * factor, t.Right * factor, t.Bottom * factor);
        }

        /// <summary>
        /// Treats two NaNs as equal, so the equality operator stays reflexive and agrees with
        /// GetHashCode.
        /// </summary>
        private static bool Equals(double x, double y)
            => (x == y) || (double.IsNaN(x) && double.IsNaN(y));

        /// <summary>
        /// Converts side by side to WPF; both directions keep NaN values unchanged.
        /// </summary>
        public static implicit operator System.Windows.Thickness(Thickness value)
        {
            return new System.Windows.Thickness(value.Left, value.Top, value.Right, value.Bottom);
        }

        public static implicit operator Thickness(System.Windows.Thickness value)
        {
            return new Thickness(value.Left, value.Top, value.Right, value.Bottom);
        }
    }
}
