/*
 * Represents PDF numbers and chooses their type on creation. A finite double that is whole after
 * rounding and fits in an int becomes a PdfInteger, and anything else becomes a PdfReal. NaN and
 * infinities throw ArgumentException.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Office.Pdf.Objects
{
    internal abstract class PdfNumber : PdfBasicValue
    {
        #region Static methods

        public static PdfNumber Create(double value)
        {
            value = Verify(value);
            // Rounding to 15 decimals drops anything past the 15th decimal before the whole-number
            // test; 3.0 becomes the integer 3 and 2.5 stays a PdfReal. A whole number outside the
            // int range fails the comparison and also becomes a PdfReal.
            value = Math.Round(value, 15, MidpointRounding.AwayFromZero);
            int integerValue = (int)value;
            if (value != integerValue)
                return new PdfReal(value);
            return PdfInteger.Create(integerValue);
        }

        internal static PdfNumber Create(double? value)
        {
            if (value == null)
                return null;
            return Create(value.Value);
        }

        internal static double Verify(double value)
        {
            if (double.IsNaN(value) || double.IsInfinity(value))
                throw new ArgumentException("Value is either NaN or Infinity.", "value");
            return value;
        }

        #endregion

        #region Object type

        public sealed override PdfBasicObjectType ObjectType => PdfBasicObjectType.Number;

        #endregion

        #region Construction

        private protected PdfNumber()
        {
        }

        #endregion

        #region Value

        public double Value => NumberValueCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract double NumberValueCore { get; }

        #endregion

        #region Number type

        public abstract bool IsInteger { get; }

        #endregion

        #region Sub-types

        private sealed class PdfReal : PdfNumber
        {
            #region Construction

            internal PdfReal(double value)
            {
                Value = value;
            }

            #endregion

            #region Value

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            public new double Value { get; }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private protected override double NumberValueCore => Value;

            #endregion

            #region Number type

            public override bool IsInteger => false;

            #endregion

            #region Public methods

            public override bool Equals(object obj)
            {
                if (!(obj is PdfReal other))
                    return false;
                return Equals(other);
            }

            private bool Equals(PdfReal other)
            {
                if (other == null)
                    return false;
                return Value == other.Value;
            }

            public override int GetHashCode()
            {
                return Value.GetHashCode();
            }

            public override string ToString()
            {
                // Prints up to 15 decimals with no trailing zeros and no leading zero before the
                // point, so 0.5 prints as .5 and -0.25 as -.25. Zero never reaches here because
                // Create makes it an integer.
                return Value.ToString("#.###############", NumberFormatInfo.InvariantInfo);
            }

            #endregion
        }

        #endregion
    }
}
