/*
 * Represents PDF numeric objects. Create checks the value, rounds it to 15 decimal places, and
 * returns a PdfInteger when the rounded value equals its int truncation; otherwise it returns a
 * private real variant. NaN and Infinity are rejected with ArgumentException.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Pdf.Objects
{
    internal abstract class PdfNumber : PdfBasicValue
    {
        private sealed class PdfReal : PdfNumber
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            public double Value { get; }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override double NumberValueCore
            {
                get
                {
                    return this.Value;
                }
            }

            public override bool IsInteger
            {
                get
                {
                    return false;
                }
            }

            internal PdfReal(double value)
            {
                this.Value = value;
            }

            public override bool Equals(object obj)
            {
                var other = obj as PdfReal;

                if (other == null)
                {
                    return false;
                }

                return this.Equals(other);
            }

            private bool Equals(PdfReal other)
            {
                if (other == null)
                {
                    return false;
                }

                // Plain double equality; rounding in Create means values that differ only past 15
                // decimals already compare equal.
                return this.Value == other.Value;
            }

            public override int GetHashCode()
            {
                return this.Value.GetHashCode();
            }

            public override string ToString()
            {
                // Prints up to 15 fractional digits without trailing zeros, in invariant culture;
                // for example, 2.25 prints as 2.25 and 0.5 as .5.
                return this.Value.ToString("#.###############", NumberFormatInfo.InvariantInfo);
            }
        }

        public abstract bool IsInteger
        {
            get;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract double NumberValueCore
        {
            get;
        }

        public double Value
        {
            get
            {
                return this.NumberValueCore;
            }
        }

        public sealed override PdfBasicObjectType ObjectType
        {
            get
            {
                return PdfBasicObjectType.Number;
            }
        }

        private protected PdfNumber()
        {
        }

        public static PdfNumber Create(double value)
        {
            // Rounding at 15 decimals absorbs binary noise: 0.1 + 0.2 becomes 0.3, and
            // 2.9999999999999996 becomes 3.
            value = Math.Round(Verify(value), 15, MidpointRounding.AwayFromZero);
            int valueInteger = (int)value;

            // Example: 3.0 truncates to 3 and matches, so the result is the cached PdfInteger 3;
            // 2.5 truncates to 2 and does not match, so it becomes a PdfReal.
            if (value != valueInteger)
            {
                return new PdfReal(value);
            }
            else
            {
                return PdfInteger.Create(valueInteger);
            }
        }

        internal static PdfNumber Create(double? value)
        {
            if (value == null)
            {
                // A null input gives null rather than an object.
                return null;
            }

            return Create(value.Value);
        }

        /// <summary>
        /// Returns its argument so it can wrap an expression, as Create does.
        /// </summary>
        internal static double Verify(double value)
        {
            if (double.IsNaN(value) || double.IsInfinity(value))
            {
                throw new ArgumentException("Value is either NaN or Infinity.", nameof(value));
            }

            return value;
        }
    }
}
