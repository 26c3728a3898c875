using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Specifies how the WindowsFormattedText object interprets the width of a rectangle that encloses text.
    /// </summary>
    internal struct Width : IEquatable<Width>
    {
        public static readonly Width Auto = new Width(double.NaN, WidthUnit.Auto);

        /// <summary>
        /// Initializes a new instance of this type.
        /// </summary>
        public Width(double value, WidthUnit unit)
        {
            // Clearing this first is required before the auto-properties can be assigned inside a
            // struct constructor.
            this = new Width();

            // we set this.Unit = Auto with some strange value (E.g. Value = 50.0) some times.
            // this is very bad because then == and GetHashCode(*) do not works as expected
            // (E.g rule like: if (value1 == value2) then (value1.GetHashCode() == value2.GetHashCode()) )

            if (unit == WidthUnit.Auto)
            {
                // Auto always stores 0, even when built from NaN as Auto is. That way every Auto
                // value is equal and has the same hash.
                value = 0.0;
            }
            else if (Double.IsNaN(value) || value < 0.0)
            {
                // NaN and negative sizes are stored as 0. For example, Width(-5, Point) equals
                // Width(0, Point).
                value = 0.0;
            }

            this.Value = value;
            this.Unit = unit;
        }

        public double Value
        {
            get;
            private set;
        }

        public WidthUnit Unit
        {
            get;
            private set;
        }

        public bool Equals(Width other)
        {
            return Value == other.Value &&
                Unit == other.Unit;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is Width))
            {
                return false;
            }
            return this.Equals((Width)obj);
        }

        public override int GetHashCode()
        {
            // Each step multiplies, so a hash term that makes 31 + h equal to zero sets the result
            // to zero. Equality does not depend on this.
            int result = 17;
            result *= 31 + Value.GetHashCode();
            result *= 31 + Unit.GetHashCode();
            return result;
        }

        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "double")]
        public override string ToString()
        {
            switch (Unit)
            {
                case WidthUnit.Auto:
                    return "Auto";

                case WidthUnit.Point:
                    return string.Format(CultureInfo.InvariantCulture, "{0:G} pt", Value);

                case WidthUnit.Percent:
                    // The P format multiplies by 100, so Value is read as a fraction here. For
                    // example, 0.5 prints as "50.00 %".
                    return Value.ToString("P", CultureInfo.InvariantCulture);

                default:
                    // Any WidthUnit other than Auto, Point or Percent cannot be printed and
                    // throws.
                    throw new NotSupportedException();
            }
        }
    }
}
