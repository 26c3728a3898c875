/*
 * Parses a size value into up to four entries: width, height, orientation and paper type. A global
 * value is passed to StyleUtility and ends the parse. Otherwise tokens are read left to right. One
 * or two lengths are tried first, then a single keyword is checked against the orientation and
 * paper lists. Any unknown token or refused store abandons the whole value and leaves the style
 * untouched. At the end, only the entries that were filled are written.
 */
using System.Linq;

namespace RalsaLin.Html.Style
{
    internal static class SizeStyleUtility
    {
        /// <summary>
        /// Accepts a token when StyleUtility can split it into a length and a unit; the parsed
        /// parts are discarded.
        /// </summary>
        private static bool IsUnit(string value)
        {
            double length;
            string unit;
            return StyleUtility.TryParseUnit(value, out length, out unit);
        }

        /// <summary>
        /// Matching is exact, so only the listed spellings count; for example "Letter" is rejected.
        /// </summary>
        private static bool IsPaperSize(string value)
        {
            switch (value)
            {
                case "A5":
                case "a5":
                case "A4":
                case "a4":
                case "A3":
                case "a3":
                case "B5":
                case "b5":
                case "B4":
                case "b4":
                case "JIS-B5":
                case "jis-b5":
                case "JIS-B4":
                case "jis-b4":
                case "letter":
                case "legal":
                case "ledger":
                    return true;
                default:
                    return false;
            }
        }

        private static bool IsOrientation(string value)
        {
            switch (value)
            {
                case "portrait":
                case "landscape":
                    return true;
                default:
                    return false;
            }
        }

        public static void ReadSize(string value, HtmlElementStyle style, StyleValueOptions options)
        {
            // All four keys start as null so filled entries can be told apart from unset ones, and
            // so the global-value check receives the full key list.
            var undoneStyles = new StyleStorage
            {
                { "size-width", null },
                { "size-height", null },
                { "size-orientation", null },
                { "size-paper-type", null }
            };
            if (StyleUtility.IsGlobalValue(value, style, undoneStyles.Keys, options))
            {
                return;
            }
            int position = 0;
            while (true)
            {
                if (!StyleUtility.SkipWhitespace(value, ref position))
                {
                    break;
                }
                string actual;

                #region Width Height

                // One or two unit tokens are read together. A single length sets both width and
                // height, so "10cm" gives width and height "10cm", while "10cm 15cm" gives width
                // "10cm" and height "15cm".
                if (StyleUtility.TryReadMultiValue(value, ref position, out actual, 2, IsUnit, false))
                {
                    string[] values = StyleUtility.Split(actual);
                    if (!undoneStyles.TrySetValue("size-width", values[0]))
                    {
                        // Returning here skips the final write, discarding everything parsed so
                        // far.
                        return;
                    }
                    else if (!undoneStyles.TrySetValue("size-height", values.Length == 2 ? values[1] : values[0]))
                    {
                        return;
                    }
                    else
                    {
                        continue;
                    }
                }

                #endregion
                // Reaching here means no lengths were read at this position, so the next token
                // must be a keyword.
                if (!StyleUtility.TryReadNext(value, ref position, out actual, false))
                {
                    break;
                }
                else if (IsOrientation(actual))
                {
                    if (!undoneStyles.TrySetValue("size-orientation", actual))
                    {
                        return;
                    }
                }
                else if (IsPaperSize(actual))
                {
                    if (!undoneStyles.TrySetValue("size-paper-type", actual))
                    {
                        return;
                    }
                }
                else
                {
                    // An unrecognised keyword rejects the whole value.
                    return;
                }
            }

            // Null entries are filtered out so that unset parts are not written.
            style.SetValues(undoneStyles.Where(r => r.Value != null), options);
        }
    }
}
