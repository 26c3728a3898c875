/*
 * Bundles a typeface's style, weight and stretch into one immutable value that can be compared,
 * ordered, hashed and converted to and from two Win32 simulation flags. FontAttributeVector scales
 * the three axes into a point so that IsBetterMatchThan can decide which of two candidates lies
 * closer to requested axes. GetHashCode(int) lets TypefaceIdentifier fold the axes into a hash
 * that already carries a family identifier.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Drawing.Text
{
    internal readonly struct TypefaceAxes : System.IEquatable<TypefaceAxes>, System.IComparable<TypefaceAxes>
    {
        public FontStyle Style { get; }

        public FontWeight Weight { get; }

        public FontStretch Stretch { get; }

        /// <summary>
        /// Never assigned, so it holds the struct's default value; IsNormal is true only for axes
        /// equal to that default.
        /// </summary>
        public static readonly TypefaceAxes Normal;

        internal TypefaceAxes(FontStyle style, FontWeight weight, FontStretch stretch)
        {
            this.Style = style;
            this.Weight = weight;
            this.Stretch = stretch;
        }

        public bool IsNormal
        {
            get { return this.Equals(TypefaceAxes.Normal); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal FontAttributeVector Vector
            => new FontAttributeVector(this);

        /// <summary>
        /// A weight value above 150 sets bold simulation and any non-zero style value sets italic;
        /// stretch plays no part.
        /// </summary>
        internal StyleSimulations ToWin32Styles()
        {
            StyleSimulations win32Styles = StyleSimulations.None;
            if (this.Weight.value > 150)
            {
                win32Styles |= StyleSimulations.BoldSimulation;
            }
            if (this.Style.value != 0)
            {
                win32Styles |= StyleSimulations.ItalicSimulation;
            }
            return win32Styles;
        }        

        /// <summary>
        /// Yields only italic or normal style, bold or normal weight, and normal stretch. A round
        /// trip through ToWin32Styles therefore keeps only the two flags and loses the exact weight
        /// and stretch.
        /// </summary>
        internal static TypefaceAxes FromWin32Styles(StyleSimulations win32Styles)
        {
            return new TypefaceAxes(
                (win32Styles & StyleSimulations.ItalicSimulation) != StyleSimulations.None ? FontStyles.Italic : FontStyles.Normal,
                (win32Styles & StyleSimulations.BoldSimulation) != StyleSimulations.None ? FontWeights.Bold : FontWeights.Normal,
                FontStretches.Normal);
        }

        /// <summary>
        /// Orders by stretch first, then style, then weight, which differs from the property order
        /// used by Equals and the hash.
        /// </summary>
        public int CompareTo(TypefaceAxes other)
        {
            int comparison = this.Stretch.value - other.Stretch.value;
            if (comparison != 0) return comparison;

            comparison = this.Style.value - other.Style.value;
            if (comparison != 0) return comparison;

            return this.Weight.value - other.Weight.value;
        }

        public bool Equals(TypefaceAxes other)
            => this.Style == other.Style &&
               this.Weight == other.Weight &&
               this.Stretch == other.Stretch;

        public override bool Equals(object obj)
        {
            if (!(obj is TypefaceAxes))
                return false;
            return this.Equals((TypefaceAxes)obj);
        }

        public override int GetHashCode()
            => Hash.Scramble(
                    this.GetHashCode(hash: 0));

        /// <summary>
        /// Extends a running hash with style, weight and stretch in that order. The public override
        /// seeds it with 0, while TypefaceIdentifier passes its family hash.
        /// </summary>
        internal int GetHashCode(int hash)
        {
            hash = Hash.Multiply(hash) + this.Style.GetHashCode();
            hash = Hash.Multiply(hash) + this.Weight.GetHashCode();
            hash = Hash.Multiply(hash) + this.Stretch.GetHashCode();
            return hash;
        }


        public override string ToString()
        {
            return string.Format((IFormatProvider)null, "Style = {0}, Weight = {1}, Stretch = {2}", this.Style, this.Weight, this.Stretch);
        }

        /// <summary>
        /// Point in a scaled attribute space used for matching; each component is one axis value
        /// times a fixed factor.
        /// </summary>
        internal readonly struct FontAttributeVector : System.IFormattable, System.IEquatable<FontAttributeVector>
        {
            private readonly double x;
            private readonly double y;
            private readonly double z;

            /// <summary>
            /// Stretch counts 11 per unit, style 7 and weight 0.05. So one step of stretch adds 121
            /// to a squared distance, while a weight gap of 100 adds only 25.
            /// </summary>
            internal FontAttributeVector(TypefaceAxes axes)
                : this(
                    x: axes.Stretch.value * 11d,
                    y: axes.Style.value * 7d,
                    z: axes.Weight.value * 0.05)
            { }

            private FontAttributeVector(double x, double y, double z)
            {
                this.x = x;
                this.y = y;
                this.z = z;
            }

            internal double LengthSquared
                => x * x + y * y + z * z;

            /// <summary>
            /// The smaller squared distance to input wins. On a tie the larger dot product with
            /// input wins, then the larger x, y and z in turn, and identical candidates return
            /// false so the earlier one is kept. Example: with input z = 20 and candidates at z 15
            /// and 25, both distances are 25, and the dot products 300 and 500 pick the z 25
            /// candidate.
            /// </summary>
            internal bool IsBetterMatchThan(FontAttributeVector other, FontAttributeVector input)
            {
                double diff = (this - input).LengthSquared - (other - input).LengthSquared;
                if (diff < 0.0) return true;
                if (diff > 0.0) return false;

                diff = this * input - other * input;
                if (diff > 0.0) return true;
                if (diff < 0.0) return false;

                diff = this.x - other.x;
                if (diff > 0.0) return true;
                if (diff < 0.0) return false;

                diff = this.y - other.y;
                if (diff > 0.0) return true;
                if (diff < 0.0) return false;

                diff = this.z - other.z;
                if (diff > 0.0) return true;

                return false;
            }

            public bool Equals(FontAttributeVector other)
                => this.x == other.x && this.y == other.y && this.z == other.z;

            public override bool Equals(object obj)
                => (obj is FontAttributeVector vector) ? this.Equals(vector) : false;

            public override int GetHashCode()
                => this.x.GetHashCode() ^ this.y.GetHashCode() ^ this.z.GetHashCode();

            public override string ToString()
                => this.ToString(null, null);

            /// <summary>
            /// Uses a comma between components unless the culture's decimal separator starts with a
            /// comma; then it uses a semicolon so "1,5" stays unambiguous. format is applied to
            /// each component.
            /// </summary>
            private string ToString(string format, IFormatProvider provider)
            {
                char numberGroupSeparator = ',';
                NumberFormatInfo numberFormat = NumberFormatInfo.GetInstance(provider);
                if (numberFormat.NumberDecimalSeparator.Length > 0 && numberGroupSeparator == numberFormat.NumberDecimalSeparator[0])
                    numberGroupSeparator = ';';

                return string.Format(provider, "{1:" + format + "}{0}{2:" + format + "}{0}{3:" + format + "}", numberGroupSeparator, this.x, this.y, this.z);
            }

            public static FontAttributeVector operator -(FontAttributeVector vector1, FontAttributeVector vector2)
                => new FontAttributeVector(vector1.x - vector2.x, vector1.y - vector2.y, vector1.z - vector2.z);

            public static double operator *(FontAttributeVector vector1, FontAttributeVector vector2)
                => (vector1.x * vector2.x) + (vector1.y * vector2.y) + (vector1.z * vector2.z);

            public static bool operator ==(FontAttributeVector left, FontAttributeVector right)
                => left.x == right.x && left.y == right.y && left.z == right.z;

            public static bool operator !=(FontAttributeVector left, FontAttributeVector right)
                => left.x != right.x || left.y != right.y || left.z != right.z;

            string IFormattable.ToString(string format, IFormatProvider formatProvider)
                => this.ToString(format, formatProvider);
        }
    }
}
