/*
 * Parses the column-rule and columns shorthands into their longhands. Each reader collects tokens
 * into a local StyleStorage and returns without changes when a token is rejected. All slots are
 * then written at once with SetValues.
 */
using System;

namespace RalsaLin.Html.Style
{
    internal static class ColumnStyleUtility
    {
        #region Readers

        public static void ReadColumnRule(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            var rule = new StyleStorage
            {
                { "column-rule-width", null },
                { "column-rule-style", null },
                { "column-rule-color", null },
            };

            if (StyleUtility.IsGlobalValue(value, style, rule.Keys, options))
                return;

            var index = 0;
            var val = String.Empty;

            // Each token is tried as a color first, then as a bare word checked as a width and
            // then as a style; an unreadable token stops the scan and the values found so far are
            // kept.
            while (StyleUtility.SkipWhitespace(value, ref index))
            {
                //Color
                if (StyleUtility.TryReadColor(value, ref index, out val))
                {
                    if (!rule.TrySetValue("column-rule-color", val))
                        return;
                }
                else if (StyleUtility.TryReadNext(value, ref index, out val, false))
                {
                    if (StyleUtility.IsWidth(val))
                    {
                        if (!rule.TrySetValue("column-rule-width", val))
                            return;
                    }
                    else if (StyleUtility.IsStyle(val))
                    {
                        if (!rule.TrySetValue("column-rule-style", val))
                            return;
                    }
                    else
                    {
                        // A word that is neither a width nor a style rejects the rule.
                        return;
                    }
                }
                else
                {
                    //This is an invalid/not supported column rule.
                    break;
                }
            }

            style.SetValues(rule, options);
        }

        /// <summary>
        /// Splits columns into column-width and column-count. auto is tried as the width first and
        /// falls back to the count, so "auto auto" can fill both. A token TryParseUnit accepts is a
        /// width; otherwise an integer is a count, and anything else rejects the value.
        /// </summary>
        public static void ReadColumns(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            var cols = new StyleStorage
            {
                { "column-width", null },
                { "column-count", null },
            };

            if (StyleUtility.IsGlobalValue(value, style, cols.Keys, options))
                return;

            Int32 cols_i;
            Double cols_d;
            String cols_u;

            foreach (var part in StyleUtility.Split(value))
            {
                if (part == "auto")
                {
                    if (!cols.TrySetValue("column-width", part) && !cols.TrySetValue("column-count", part))
                        return;
                }
                else if (StyleUtility.TryParseUnit(part, out cols_d, out cols_u))
                {
                    // Because this branch comes before the integer test, any token TryParseUnit
                    // accepts is taken as a width, never as a count.
                    if (!cols.TrySetValue("column-width", part))
                        return;
                }
                else if (StyleUtility.TryParseNumber(part, out cols_i))
                {
                    if (!cols.TrySetValue("column-count", part))
                        return;
                }
                else
                {
                    return;
                }
            }

            // A slot the value never mentioned is still null here and is written as such.
            style.SetValues(cols, options);
        }

        #endregion
    }
}
