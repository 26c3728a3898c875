/*
 * Parses a transition shorthand into property, duration, timing-function and delay longhands.
 * These are collected in a StyleStorage and written only after the loop, so an early return leaves
 * the style untouched. Tokens end at whitespace or a comma. A number with a unit, or zero, is a
 * time; a timing keyword or function goes to the timing function; any other token starts a
 * property list.
 */
using System;

namespace RalsaLin.Html.Style
{
    internal static class TransitionStyleUtility
    {
        /// <summary>
        /// Returns false on an empty token, which happens at a comma and ends the main loop.
        /// </summary>
        private static Boolean TryReadPart(System.String value, ref System.Int32 index, out System.String result)
        {
            System.Char char2;

            var startIndex = index;

            while (index < value.Length)
            {
                char2 = value[index];

                if (System.Char.IsWhiteSpace(char2) || char2 == ',')
                {
                    break;
                }

                index++;
            }

            result = value.Substring(startIndex, index - startIndex);
            return result.Length > 0;
        }

        public static void ReadTransition(System.String value, HtmlElementStyle style, StyleValueOptions options)
        {
            var storage = new StyleStorage
            {
                { "transition-property", null },
                { "transition-duration", null },
                { "transition-timing-function", null },
                { "transition-delay", null }
            };

            if (StyleUtility.IsGlobalValue(value, style, storage.Keys, options))
            {
                return;
            }

            System.Double number;
            System.String item, unit;

            var index = 0;

            while (StyleUtility.SkipWhitespace(value, ref index) && TransitionStyleUtility.TryReadPart(value, ref index, out item))
            {
                if (StyleUtility.TryParseUnit(item, out number, out unit))
                {
                    // The first time fills the duration; when that slot is refused, the delay is
                    // tried.
                    if (!storage.TrySetValue("transition-duration", item) &&
                        !storage.TrySetValue("transition-delay", item))
                    {
                        return;
                    }
                }
                else if (StyleUtility.IsTimingFunction(item))
                {
                    if (!storage.TrySetValue("transition-timing-function", item))
                    {
                        return;
                    }
                }
                else
                {
                    System.String part;
                    var builder = item;

                    // Absorbs the comma-separated names after the first. "width, height 1s" builds
                    // "width, height", and the failed separator test leaves the index on "1s" for
                    // the main loop.
                    while (StyleUtility.TrySkipSeparator(value, ref index, ',') &&
                        TransitionStyleUtility.TryReadPart(value, ref index, out part))
                    {
                        // A global keyword inside a list abandons the whole declaration.
                        if (part == "inherit" || part == "initial")
                        {
                            return;
                        }

                        builder = builder + ", " + part;
                    }

                    if (!storage.TrySetValue("transition-property", builder))
                    {
                        return;
                    }
                }
            }

            style.SetValues(storage, options);
        }
    }
}
