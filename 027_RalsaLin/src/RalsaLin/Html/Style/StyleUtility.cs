/*
 * Tokenizes and validates CSS property values for the shorthand readers. Most readers take the
 * value and a ref index into it, advance the index past what they read on success, and report
 * whether a token of the wanted kind was found, so callers chain them while walking a declaration
 * left to right. Numbers parse with the invariant culture, and a trailing unit is split off from
 * the end. Quad shorthands spread one to four values over four names, and the keywords inherit and
 * initial are applied to whole name groups.
 */
using System.Collections.Generic;
using System.Globalization;
using System;
using static System.StringComparison;
using static System.StringSplitOptions;

using RalsaLin.Html.Internal;

namespace RalsaLin.Html.Style
{
    internal static class StyleUtility
    {
        /// <summary>
        /// A single space. Split removes empty entries, so runs of spaces give no empty items, but
        /// tabs and line breaks do not split.
        /// </summary>
        private static readonly System.String[] valueSeparator = {
            "\x0020"
        };

        /// <summary>
        /// The comma between a custom property name and its fallback. TryParseVar splits on it at
        /// most once, so a fallback may itself contain commas.
        /// </summary>
        private static readonly System.String[] varValueSeparator = {
            "\u002C"
        };

        /// <summary>
        /// Looked up by IsInheritedProperty with the set's default comparer, so a name must match
        /// exactly, including case.
        /// </summary>
        private static readonly HashSet<string> interitedProperties = new HashSet<string>() {
            "border-collapse",
            "border-spacing",
            "caption-side",
            "color",
            "cursor",
            "direction",
            "empty-cells",
            "font",
            "font-family",
            "font-size",
            "font-style",
            "font-variant",
            "font-weight",
            "letter-spacing",
            "line-height",
            "list-style",
            "list-style-image",
            "list-style-position",
            "list-style-type",
            "orphans",
            "voice-pitch",
            "voice-pitch-range",
            "quotes",
            "text-align",
            "text-transform",
            "text-indent",
            "visibility",
            "voice-volume",
            "white-space",
            "widows",
            "word-spacing"
        };

        /// <summary>
        /// Moves left over whitespace but never below zero, leaving the index on the last non-space
        /// character.
        /// </summary>
        private static void SkipSpaceReversed(System.String value, ref System.Int32 index)
        {
            while (index > 0)
            {
                if (!System.Char.IsWhiteSpace(value, index))
                {
                    break;
                }

                index--;
            }
        }

        /// <summary>
        /// Scans from the end for the last digit and returns its position, or -1 when there is
        /// none; the text between that digit and the trailing whitespace becomes the unit. For
        /// "1.5em" the scan passes m and e, stops at 5, returns 2 and sets the unit to "em". "12"
        /// returns 1 with a null unit, and "auto" returns -1.
        /// </summary>
        private static System.Int32 ReadUnit(System.String value, out System.String unit)
        {
            var index = value.Length - 1;
            unit = null;

            StyleUtility.SkipSpaceReversed(value, ref index);

            var last = index;

            for (; index >= 0; index--)
            {
                if (System.Char.IsDigit(value, index))
                {
                    if (last == index)
                    {
                        break;
                    }

                    unit = value.Substring(index + 1, last - index);
                    break;
                }
            }

            return index;
        }

        public static System.String[] Split(System.String value)
        {
            return value.Split(StyleUtility.valueSeparator, RemoveEmptyEntries);
        }

        public static System.Boolean SkipWhitespace(System.String value, ref System.Int32 index)
        {
            while (index < value.Length)
            {
                if (!System.Char.IsWhiteSpace(value, index))
                {
                    break;
                }

                index++;
            }

            // True only if a non-whitespace character remains at the index.
            return index < value.Length;
        }

        /// <summary>
        /// The result includes the separator, and the index moves just past it: in "a;b" from 0
        /// with ';' the result is "a;" and the index becomes 2. When the separator is absent,
        /// IndexOf gives -1, the sum is 0 and nothing moves.
        /// </summary>
        public static System.Boolean TryReadUntil(System.String value, ref System.Int32 index, out System.String result, System.Char separator)
        {
            var index2 = value.IndexOf(separator, index);

            if ((index2 = index2 + 1) > 0)
            {
                result = value.Substring(index, index2 - index);
                index = index2;
                return true;
            }

            result = default(System.String);
            return false;
        }

        /// <summary>
        /// Reads from the index through the bracket that closes the first opening bracket, counting
        /// nesting, and includes any text before that opening bracket. The count starts at -1, so
        /// the first opening bracket brings it to 0. In "rgb(1,(2)) x" from 0 the result is
        /// "rgb(1,(2))" and the index becomes 10. A closing bracket before any opening one, or no
        /// closing match at all, returns false with the index unchanged.
        /// </summary>
        public static System.Boolean TryReadQuoted(System.String value, ref System.Int32 index, out System.String result, System.Char beginChar, System.Char endChar)
        {
            var startIndex = index;
            var count = -1;

            System.Char[] separator = { beginChar, endChar };

            result = default(System.String);

            while ((startIndex = value.IndexOfAny(separator, startIndex)) >= 0)
            {
                var current = value[startIndex++];

                if (current == beginChar)
                {
                    count++;
                }
                else if (current == endChar)
                {
                    if (count >= 0)
                    {
                        if (count > 0)
                        {
                            count--;
                        }
                        else
                        {
                            result = value.Substring(index, startIndex - index);
                            index = startIndex;
                            return true;
                        }
                    }
                    else
                    {
                        break;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Succeeds only when the separator follows optional whitespace and more text follows it;
        /// the index may already have moved past whitespace when it fails. In "a , b" from 1 the
        /// index ends at 4.
        /// </summary>
        public static System.Boolean TrySkipSeparator(System.String value, ref System.Int32 index, System.Char separator)
        {
            if (!StyleUtility.SkipWhitespace(value, ref index) || value[index] != separator)
            {
                return false;
            }

            index++;
            return StyleUtility.SkipWhitespace(value, ref index);
        }

        /// <summary>
        /// Stops at whitespace, or at '/' when requested, without consuming the delimiter. An empty
        /// token, as at a '/' itself or at the end, returns false.
        /// </summary>
        public static System.Boolean TryReadNext(System.String value, ref System.Int32 index, out System.String result, System.Boolean slashSeparatorSupport = false)
        {
            var startIndex = index;

            while (index < value.Length)
            {
                var ch = value[index];

                if (System.Char.IsWhiteSpace(ch) || (slashSeparatorSupport && ch == '/'))
                {
                    break;
                }

                index++;
            }

            result = value.Substring(startIndex, index - startIndex);
            return result.Length > 0;
        }

        /// <summary>
        /// Reads up to count tokens that the validator accepts. A rejected token, or one beyond
        /// count, rewinds the index to that token's start, which startIndex tracks after each
        /// accepted item, so accepted tokens stay consumed. With count 2 and a width validator,
        /// "1px 2px red" yields "1px 2px" and leaves the index on "red".
        /// </summary>
        public static System.Boolean TryReadMultiValue(System.String value, ref System.Int32 index, out System.String result, System.Int32 count, System.Predicate<System.String> validator, System.Boolean slashSeparatorSupport = false)
        {
            System.String item;
            var list = new System.Collections.Generic.List<System.String>(count);
            var startIndex = index;

            result = "";

            while (StyleUtility.TryReadNext(value, ref index, out item, slashSeparatorSupport))
            {
                if (!validator(item) || list.Count == count)
                {
                    index = startIndex;
                    break;
                }

                list.Add(item);

                // Ends at the end of the value, or before a '/' so the caller can read the part
                // after the slash.
                if (!StyleUtility.SkipWhitespace(value, ref index) || slashSeparatorSupport && value[index] == '/')
                {
                    break;
                }

                startIndex = index;
            }

            if (list.Count == 0)
            {
                return false;
            }

            // Accepted tokens are rejoined with single spaces, whatever whitespace stood between
            // them.
            result = System.String.Join(" ", list.ToArray());
            return true;
        }

        public static System.Boolean TryParseNumber(System.String value, out System.Int32 number)
        {
            return System.Int32.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out number);
        }

        public static System.Boolean TryParseNumber(System.String value, out System.Double number)
        {
            // Float style accepts a sign, a decimal point and an exponent, and the invariant
            // culture keeps '.' as the decimal separator under any locale.
            return System.Double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out number);
        }

        /// <summary>
        /// Parses the part up to the last digit; a value with no digit gives an empty string and
        /// fails. A number counts only with a unit or when it is zero, so "0" and "5px" pass while
        /// "5" fails. The unit text itself is not checked, and "1.5em" fails here because the
        /// integer parse rejects the decimal point.
        /// </summary>
        public static System.Boolean TryParseUnit(System.String value, out System.Int32 number, out System.String unit)
        {
            var value2 = value.Substring(0, StyleUtility.ReadUnit(value, out unit) + 1);

            if (!StyleUtility.TryParseNumber(value2, out number))
            {
                return false;
            }

            if (unit != null)
            {
                return true;
            }

            return number == 0;
        }

        /// <summary>
        /// Same rule with a floating-point number, so "1.5em" yields 1.5 and "em".
        /// </summary>
        public static System.Boolean TryParseUnit(System.String value, out System.Double number, out System.String unit)
        {
            var value2 = value.Substring(0, StyleUtility.ReadUnit(value, out unit) + 1);

            if (!StyleUtility.TryParseNumber(value2, out number))
            {
                return false;
            }

            if (unit != null)
            {
                return true;
            }

            return number == 0.0;
        }

        public static System.Boolean TryReadColor(System.String value, ref System.Int32 index, out System.String result)
        {
            if (index >= value.Length)
            {
                result = default(System.String);
                return false;
            }

            var startChar = value[index];

            if (startChar == 'r' || startChar == 'h')
            {
                // The function forms need at least five characters left, even for the
                // four-character prefixes. They are read through to their matching ')', so spaces
                // and commas inside stay in one token.
                if (value.Length - index >= 5 &&
                    (value.IndexOf("rgb(", index, 4, Ordinal) == index ||
                    value.IndexOf("rgba(", index, 5, Ordinal) == index ||
                    value.IndexOf("hsl(", index, 4, Ordinal) == index ||
                    value.IndexOf("hsla(", index, 5, Ordinal) == index))
                {
                    return StyleUtility.TryReadQuoted(value, ref index, out result, '(', ')');
                }
            }

            // A var(...) is accepted as a colour without checking what it refers to.
            if (StyleUtility.TryReadVar(value, ref index, out result))
            {
                return true;
            }

            var startIndex = index;

            // A token starting with '#' needs at least three characters, counting the '#'. Other
            // tokens must be "transparent" in any case or a key of HtmlUtility.Colors. On failure
            // the index is restored.
            if (StyleUtility.TryReadNext(value, ref index, out result) &&
                ((startChar == '#' && result.Length >= 3) ||
                result.Equals("transparent", OrdinalIgnoreCase) ||
                HtmlUtility.Colors.ContainsKey(result)))
            {
                return true;
            }

            index = startIndex;
            return default(System.Boolean);
        }

        public static System.Boolean TryReadUrl(System.String value, ref System.Int32 index, out System.String result)
        {
            // Needs more than four characters from the index, so "url(" alone fails. The result
            // keeps the "url(" prefix and the closing ')'.
            if (value.Length <= index + 4 || value.IndexOf("url(", index, 4, Ordinal) != index)
            {
                result = default(System.String);
                return false;
            }

            return StyleUtility.TryReadQuoted(value, ref index, out result, '(', ')');
        }

        public static System.Boolean TryReadVar(System.String value, ref System.Int32 index, out System.String result)
        {
            if (value.Length <= index + 4 || value.IndexOf("var(", index, 4, Ordinal) != index)
            {
                result = default(System.String);
                return false;
            }

            return StyleUtility.TryReadQuoted(value, ref index, out result, '(', ')');
        }

        /// <summary>
        /// Splits the inside of var(...) at the first comma into a trimmed name and an optional
        /// trimmed fallback, so "var(--main, red)" gives "--main" and "red" and returns true. The
        /// name test uses the untrimmed part and needs "--" plus at least one more character. The
        /// result and fallback are set, and the index has moved, even when that test fails.
        /// </summary>
        public static System.Boolean TryParseVar(System.String value, ref System.Int32 index, out System.String result, out System.String fallback)
        {
            System.String value2;

            if (!StyleUtility.TryReadVar(value, ref index, out value2) || value2.Length < 5)
            {
                result = fallback = null;
                return false;
            }

            // "var()" passes the length guard but leaves an empty inside, and RemoveEmptyEntries
            // then gives no parts.
            var parts = value2.Substring(4, value2.Length - 5).Split(varValueSeparator, 2, RemoveEmptyEntries);

            if (parts.Length == 0)
            {
                result = fallback = null;
                return false;
            }

            result = parts[0].Trim();
            fallback = parts.Length == 2 ? parts[1].Trim() : null;
            return parts[0].Length > 2 && parts[0].StartsWith("--");
        }

        /// <summary>
        /// Follows the CSS one-to-four value pattern over names[0..3]. Two values give names 0 and
        /// 2 the first value and names 1 and 3 the second; three values give name 3 the second
        /// value; values past the fourth are ignored. No values resets every name to its initial
        /// value. Names must hold four entries whenever two or more values are given.
        /// </summary>
        public static void SetQuadValues(IList<System.String> values, IList<System.String> names, HtmlElementStyle style, StyleValueOptions options)
        {
            switch (values.Count)
            {
                case 0:
                    style.SetInitialValue(names, options);
                    break;

                case 1:
                    foreach (var value in names)
                    {
                        style.SetValue(value, values[0], options);
                    }

                    break;

                case 2:
                    style.SetValue(names[0], values[0], options);
                    style.SetValue(names[1], values[1], options);
                    style.SetValue(names[2], values[0], options);
                    style.SetValue(names[3], values[1], options);
                    break;

                case 3:
                    style.SetValue(names[0], values[0], options);
                    style.SetValue(names[1], values[1], options);
                    style.SetValue(names[2], values[2], options);
                    style.SetValue(names[3], values[1], options);
                    break;

                default:
                    style.SetValue(names[0], values[0], options);
                    style.SetValue(names[1], values[1], options);
                    style.SetValue(names[2], values[2], options);
                    style.SetValue(names[3], values[3], options);
                    break;
            }
        }

        /// <summary>
        /// An exact, case-sensitive match. On a hit every name is set, and callers return at once.
        /// </summary>
        public static System.Boolean IsGlobalValue(System.String value, HtmlElementStyle style, IEnumerable<System.String> names, StyleValueOptions options)
        {
            switch (value)
            {
                case "inherit":
                    style.SetInheritedValue(names, options);
                    return true;

                case "initial":
                    style.SetInitialValue(names, options);
                    return true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Accepts the three keywords, or any number that has a unit or is zero.
        /// </summary>
        public static System.Boolean IsWidth(System.String value)
        {
            if (value == "thin" || value == "medium" || value == "thick")
            {
                return true;
            }

            System.Double number;
            System.String unit;

            return StyleUtility.TryParseUnit(value, out number, out unit);
        }

        /// <summary>
        /// Case-sensitive border style keywords.
        /// </summary>
        public static System.Boolean IsStyle(System.String value)
        {
            switch (value)
            {
                case "none":
                case "hidden":
                case "dotted":
                case "dashed":
                case "solid":
                case "double":
                case "groove":
                case "ridge":
                case "inset":
                case "outset":
                    return true;

                default:
                    return false;
            }
        }

        public static System.Boolean IsTimingFunction(System.String value)
        {
            switch (value)
            {
                case "linear":
                case "ease":
                case "ease-in":
                case "ease-out":
                case "ease-in-out":
                case "step-start":
                case "step-end":
                    return true;
            }

            // Function forms are checked by prefix only; their arguments are not parsed.
            return value.StartsWith("steps(", Ordinal) || value.StartsWith("cubic-bezier(", Ordinal);
        }

        public static System.Boolean IsInheritedProperty(System.String name)
        {
            return StyleUtility.interitedProperties.Contains(name);
        }
    }
}
