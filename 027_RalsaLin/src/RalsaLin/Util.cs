/*
 * General helpers: a list separator that doesn't clash with a culture's decimal separator,
 * comparing and swapping values, splicing text between markers, matching a type or any ancestor by
 * name prefix, lazy creation through a ref, and turning strings into escaped debug text, XML-legal
 * text or single-byte arrays.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace RalsaLin
{
    internal static class Util
    {
        public static char GetNumericListSeparator(this IFormatProvider formatProvider)
        {
            NumberFormatInfo numberFormat = NumberFormatInfo.GetInstance(formatProvider);
            // A decimal separator starting with ',' makes ';' the list separator, so "1,5;2,5"
            // stays readable; otherwise ',' is used.
            return (numberFormat.NumberDecimalSeparator.Length > 0 && numberFormat.NumberDecimalSeparator[0] == ',') ? ';' : ',';
        }

        public static bool AllEqual<T>(params T[] items)
        {
            // Each item is compared with the first; zero or one items return true.
            for (int i = 1; i < items.Length; i++)
            {
                if (!EqualityComparer<T>.Default.Equals(items[0], items[i]))
                {
                    return false;
                }
            }
            return true;
        }

        public static void Swap<T>(ref T arg1, ref T arg2)
        {
            T temp = arg1;
            arg1 = arg2;
            arg2 = temp;
        }

        public static string Replace(string input, string prefix, string suffix, string replacement)
        {
            int prefixIndex = input.IndexOf(prefix, StringComparison.Ordinal);
            if (prefixIndex < 0)
            {
                return input;
            }

            int suffixIndex = input.IndexOf(suffix, prefixIndex + prefix.Length, StringComparison.Ordinal);
            if (suffixIndex < 0)
            {
                return input;
            }

            // Keeps both markers and replaces only the text between them: for "a[x]b" with "[",
            // "]" and "y", the prefix is at 1 and the suffix at 3, giving "a[" + "y" + "]b". If
            // either marker is missing the input comes back unchanged.
            return input.Substring(0, prefixIndex + prefix.Length) + replacement + input.Substring(suffixIndex);
        }

        public static bool IsType(Type type, params string[] assemblyQualifiedTypeNamePrefixes)
        {
            foreach (string name in assemblyQualifiedTypeNamePrefixes)
            {
                if (type.AssemblyQualifiedName.StartsWith(name, StringComparison.Ordinal))
                {
                    return true;
                }
            }
            // Walks up BaseType until a prefix matches or object's null base ends the search, so a
            // derived type matches a prefix of any ancestor.
            return (type = type.BaseType) != null && IsType(type, assemblyQualifiedTypeNamePrefixes);
        }

        public static bool IsWhitespace(string value)
        {
            foreach (char ch in value)
            {
                if (!char.IsWhiteSpace(ch))
                {
                    return false;
                }
            }

            // An empty string has no non-whitespace character and counts as whitespace.
            return true;
        }

        public static string Aggregate(params string[] array)
        {
            var sb = new StringBuilder();
            foreach (string s in array)
            {
                sb.Append(s);
            }
            return sb.ToString();
        }

        public static T GetInstance<T>(ref T item)
            where T : new()
        {
            // Creates T only when the referenced slot is null; a value type is never null and is
            // returned as it is.
            if (item == null)
            {
                item = new T();
            }
            return item;
        }

        public static string ToDebugString(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }

            // Sub-0x20 and >= 0x7F are control characters.
            return Regex.Replace(
                value,
                @"[\s\p{C}]",
                m =>
                {
                    // Whitespace and other-category characters are escaped: the listed controls
                    // get C-style escapes, a space stays a space, and anything else becomes \x
                    // with four hex digits, so a no-break space becomes \x00A0.
                    switch (m.Value[0])
                    {
                        case '\0': return @"\0";
                        case '\a': return @"\a";
                        case '\b': return @"\b";
                        case '\f': return @"\f";
                        case '\n': return @"\n";
                        case '\r': return @"\r";
                        case '\t': return @"\t";
                        case '\v': return @"\v";
                        case ' ': return " ";
                        default: return string.Format(CultureInfo.InvariantCulture, @"\x{0:X4}", Convert.ToInt32(m.Value[0]));
                    }
                });
        }

        public static string ToXmlString(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                return value;
            }

            StringBuilder builder = null;

            for (int i = 0; i < value.Length; i++)
            {
                char ch = value[i];
                if (IsXmlChar(ch))
                {
                    builder?.Append(ch);
                }
                else if (builder == null)
                {
                    builder = new StringBuilder();
                    builder.Append(value.Substring(0, i));
                }
            }

            return (builder != null) ? builder.ToString() : value;
        }

        /// <summary>
        /// Allows tab, line feed, carriage return and everything from space to U+FFFD; surrogate
        /// halves fall in that range and pass one at a time.
        /// </summary>
        private static bool IsXmlChar(char value) =>
            value == '\t' || value == '\n' || value == '\r' || ' ' <= value && value <= '\uFFFD';

        public static byte[] ToAscii(string value) => ToAscii(value, 0, value.Length);

        public static byte[] ToAscii(string value, int offset, int count)
        {
            var result = new byte[count];
            for (int i = 0; i < count; i++)
            {
                // In the default unchecked context the cast keeps the low eight bits of each char,
                // so U+00E9 gives 0xE9 and U+20AC gives 0xAC.
                result[i] = (byte)value[offset + i];
            }
            return result;
        }
    }
}
