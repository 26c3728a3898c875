/*
 * Parses text into values and formats values as text by their static type, with one converter per
 * type chosen once and cached. The static methods go through Converter<T>.Instance, which
 * CreateConverter picks by comparing T with bool, int, long, double and string, and they always
 * use the invariant culture. Each converter carries default number styles for calls that give
 * none, and Parse turns a failed TryParse into a FormatException.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin
{
    // Like Convert, but based on types rather than values.
    internal static class ValueConvert
    {
        public static T Parse<T>(string text) => ValueConvert.Converter<T>.Instance.Parse(text);

        public static T Parse<T>(string text, NumberStyles numberStyles) => ValueConvert.Converter<T>.Instance.Parse(text, numberStyles, CultureInfo.InvariantCulture);

        public static bool TryParse<T>(string text, out T value) => ValueConvert.Converter<T>.Instance.TryParse(text, out value);

        public static string ToString<T>(T value, string format) => ValueConvert.Converter<T>.Instance.ToString(value, format, CultureInfo.InvariantCulture);

        public static string ToString<T>(T value) => ValueConvert.Converter<T>.Instance.ToString(value);

        private class Converter<T>
        {
            /// <summary>
            /// Built once for each closed Converter&lt;T&gt; by the static initializer; the cast
            /// holds because for T = int CreateConverter returns Int32Converter, which derives from
            /// Converter&lt;int&gt;, and likewise for the other matched types.
            /// </summary>
            public static readonly Converter<T> Instance = (Converter<T>)CreateConverter();

            /// <summary>
            /// Styles used by the overloads that take none: None for the base, bool and string
            /// converters, Integer for int and long, Float for double.
            /// </summary>
            protected readonly NumberStyles defaultNumberStyles;

            protected Converter() : this(NumberStyles.None) { }

            protected Converter(NumberStyles defaultNumberStyles) => this.defaultNumberStyles = defaultNumberStyles;

            /// <summary>
            /// Types without their own converter throw NotImplementedException here instead of
            /// returning false, so both TryParse and Parse on such a type throw it, not
            /// FormatException.
            /// </summary>
            public virtual bool TryParse(string text, NumberStyles numberStyles, IFormatProvider formatProvider, out T value) =>
                throw new System.NotImplementedException(string.Format(CultureInfo.InvariantCulture, "Parsing of text as '{0}' is not implemented.", typeof(T)));

            public bool TryParse(string text, NumberStyles numberStyles, out T value) => TryParse(text, numberStyles, NumberFormatInfo.InvariantInfo, out value);

            public bool TryParse(string text, out T value) => TryParse(text, defaultNumberStyles, out value);

            /// <summary>
            /// Parse is TryParse plus a FormatException that names the input text and the target
            /// type.
            /// </summary>
            public T Parse(string text, NumberStyles numberStyles, IFormatProvider formatProvider) =>
                TryParse(text, numberStyles, formatProvider, out var value)
                    ? value
                    : throw new System.FormatException(string.Format(CultureInfo.InvariantCulture, "Input text '{0}' was not in a correct format to be parsed as '{1}'. Make sure that number/date styles and culture-specific format provider are correctly specified.", text, typeof(T)));

            public T Parse(string text) => Parse(text, defaultNumberStyles, CultureInfo.InvariantCulture);

            /// <summary>
            /// Default formatting hands format and provider to IFormattable values and sends
            /// everything else to Convert.ToString with the provider.
            /// </summary>
            public virtual string ToString(T value, string format, IFormatProvider formatProvider) => (value is System.IFormattable formattable ? formattable.ToString(format, formatProvider) : System.Convert.ToString(value, formatProvider));

            /// <summary>
            /// A null format gives each type its general formatting.
            /// </summary>
            public string ToString(T value) => ToString(value, default, CultureInfo.InvariantCulture);

            private static object CreateConverter()
            {
                if (typeof(T) == typeof(bool))
                {
                    return new BooleanConverter();
                }

                if (typeof(T) == typeof(int))
                {
                    return new Int32Converter();
                }

                if (typeof(T) == typeof(long))
                {
                    return new Int64Converter();
                }

                if (typeof(T) == typeof(double))
                {
                    return new DoubleConverter();
                }

                if (typeof(T) == typeof(string))
                {
                    return new StringConverter();
                }

                // Any other T, such as decimal or DateTime, gets the base converter: parsing
                // throws, and formatting uses the default ToString above.
                return new Converter<T>();
            }

            private sealed class BooleanConverter : Converter<bool>
            {
                public BooleanConverter() : base(NumberStyles.None) { }

                public override bool TryParse(string text, NumberStyles numberStyles, IFormatProvider formatProvider, out bool value)
                {
                    value = false;
                    // Matching is exact and case-sensitive, and styles and provider are ignored:
                    // "on" and "255" parse as true, "off" as false, and "True" fails.
                    switch (text)
                    {
                        case "1":
                        case "true":
                        case "t":
                        case "on":
                        case "255":
                            value = true;
                            return true;
                        case "0":
                        case "false":
                        case "f":
                        case "off":
                            return true;
                        default:
                            return false;
                    }
                }

                public override string ToString(bool value, string format, IFormatProvider formatProvider)
                {
                    if (value)
                    {
                        // Format "d" gives a digit, "w" a single letter and any other format the
                        // full word; every output is a spelling TryParse accepts.
                        switch (format)
                        {
                            case "d":
                                return "1";
                            case "w":
                                return "t";
                            default:
                                return "true";
                        }
                    }
                    else
                    {
                        switch (format)
                        {
                            case "d":
                                return "0";
                            case "w":
                                return "f";
                            default:
                                return "false";
                        }
                    }
                }
            }

            private sealed class Int32Converter : Converter<int>
            {
                /// <summary>
                /// Integer allows surrounding whitespace and a leading sign, but no decimal point
                /// or thousands separator.
                /// </summary>
                public Int32Converter() : base(NumberStyles.Integer) { }

                public override bool TryParse(string text, NumberStyles numberStyles, IFormatProvider formatProvider, out int value) => int.TryParse(text, numberStyles, formatProvider, out value);

                public override string ToString(int value, string format, IFormatProvider formatProvider) => value.ToString(format, formatProvider);
            }

            private sealed class Int64Converter : Converter<long>
            {
                public Int64Converter() : base(NumberStyles.Integer) { }

                public override bool TryParse(string text, NumberStyles numberStyles, IFormatProvider formatProvider, out long value) => long.TryParse(text, numberStyles, formatProvider, out value);

                public override string ToString(long value, string format, IFormatProvider formatProvider) => value.ToString(format, formatProvider);
            }

            private sealed class DoubleConverter : Converter<double>
            {
                /// <summary>
                /// Float adds a decimal point and an exponent to Integer, but not thousands
                /// separators, so "1,000" fails by default.
                /// </summary>
                public DoubleConverter() : base(NumberStyles.Float) { }

                public override bool TryParse(string text, NumberStyles numberStyles, IFormatProvider formatProvider, out double value) => double.TryParse(text, numberStyles, formatProvider, out value);

                public override string ToString(double value, string format, IFormatProvider formatProvider) => value.ToString(format, formatProvider);
            }

            private sealed class StringConverter : Converter<string>
            {
                public override bool TryParse(string text, NumberStyles numberStyles, IFormatProvider formatProvider, out string value)
                {
                    // Any text, including null, is passed through and the call always succeeds.
                    value = text;
                    return true;
                }

                /// <summary>
                /// Format and provider are ignored; the value is returned as given.
                /// </summary>
                public override string ToString(string value, string format, IFormatProvider formatProvider) => value;
            }
        }
    }
}
