/*
 * Parses the CSS font shorthand into six longhands. System-font keywords are expanded into fixed
 * values. Any other value is walked with TryReadPart, which yields quoted strings or bare words
 * that stop at whitespace, '/' and ','. Each word is tested as style, variant, weight and size in
 * that order, and a size may be followed by '/' and a line height. The first word matching none of
 * these starts the comma-separated family list, and all collected values are written together at
 * the end.
 */
using System;

namespace RalsaLin.Html.Style
{
    internal static class FontStyleUtility
    {
        #region Helpers

        /// <summary>
        /// Accepts keyword sizes or any unit value; in ReadFont, bare integers are claimed by
        /// IsFontWeight before this test runs.
        /// </summary>
        static Boolean IsFontSize(String value)
        {
            switch (value)
            {
                case "smaller":
                case "larger":
                case "xx-small":
                case "x-small":
                case "small":
                case "medium":
                case "large":
                case "x-large":
                case "xx-large":
                    return true;
            }

            Double v;
            String u;
            return StyleUtility.TryParseUnit(value, out v, out u);
        }

        /// <summary>
        /// Accepts none or a plain number.
        /// </summary>
        static Boolean IsFontSizeAdjust(String value)
        {
           Double v;
            return value == "none" || StyleUtility.TryParseNumber(value, out v);
        }

        /// <summary>
        /// Accepts normal and the eight condensed or expanded keywords.
        /// </summary>
        static Boolean IsFontStretch(String value)
        {
            switch (value)
            {
                case "normal":
                case "ultra-condensed":
                case "extra-condensed":
                case "condensed":
                case "semi-condensed":
                case "semi-expanded":
                case "expanded":
                case "extra-expanded":
                case "ultra-expanded":
                    return true;
            }

            return false;
        }

        static Boolean IsFontStyle(String value)
        {
            if (value == "normal" || value == "italic" || value == "oblique")
                return true;

            return false;
        }

        static Boolean IsFontVariant(String value)
        {
            if (value == "normal" || value == "small-caps")
                return true;
           
            return false;
        }

        /// <summary>
        /// Accepts the weight keywords and any integer, so in ReadFont a unitless integer such as
        /// 700 or 12 is always taken as a weight.
        /// </summary>
        static Boolean IsFontWeight(String value)
        {
            if (value == "normal" || value == "bold" || value == "bolder" || value == "lighter")
                return true;

            Int32 v;
            return StyleUtility.TryParseNumber(value, out v);
        }

        /// <summary>
        /// Accepts normal, a plain number such as 1.5, or a unit value.
        /// </summary>
        static Boolean IsLineHeight(String value)
        {
            Double v;
            String u;
            return value == "normal" || StyleUtility.TryParseNumber(value, out v) || StyleUtility.TryParseUnit(value, out v, out u);
        }

        /// <summary>
        /// Reads one font token starting at index and moves index past it. Returns false at the end
        /// of input, when TryReadUntil fails on a quoted string, or when a stop character comes
        /// right at index.
        /// </summary>
        static Boolean TryReadPart(String value, ref Int32 index, out String result)
        {
            if (index >= value.Length)
            {
                result = null;
                return false;
            }

            var c = value[index];

            //Quoted or apostrophed?
            if (c == '\"' || c == '\'')
            {
                // Steps over the opening quote; TryReadUntil then reads up to the matching quote
                // character c.
                ++index;

                if (!StyleUtility.TryReadUntil(value, ref index, out result, c))
                    return false;

                // The result is marked with a leading double quote, whichever quote character
                // opened it.
                result = "\"" + result;
                return true;
            }

            var start = index;

            // A bare word ends at whitespace, '/' or ',', and index is left on that character so
            // the caller can test for the separator.
            while (index < value.Length)
            {
                c = value[index];

                if (Char.IsWhiteSpace(c) || c == '/' || c == ',')
                    break;

                ++index;
            }

            result = value.Substring(start, index - start);
            return result.Length > 0;
        }

        /// <summary>
        /// Used for caption, icon and message-box; font-variant is left unchanged.
        /// </summary>
        static void SetNormalFont(HtmlElementStyle style, StyleValueOptions options)
        {
            style.SetValue("font-style", "normal", options);
            style.SetValue("font-weight", "normal", options);
            style.SetValue("font-stretch", "normal", options);
            style.SetValue("font-size", "16px", options);
            style.SetValue("font-family", "Arial", options);
            style.SetValue("line-height", "normal", options);
        }

        /// <summary>
        /// Used for menu, small-caption and status-bar; only the size and family differ from
        /// SetNormalFont.
        /// </summary>
        static void SetSmallFont(HtmlElementStyle style, StyleValueOptions options)
        {
            style.SetValue("font-style", "normal", options);
            style.SetValue("font-weight", "normal", options);
            style.SetValue("font-stretch", "normal", options);
            style.SetValue("font-size", "12px", options);
            style.SetValue("font-family", "\"Segoe UI\"", options);
            style.SetValue("line-height", "normal", options);
        }

        #endregion

        #region Readers

        public static void ReadFont(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            // System keywords are matched on the whole value and skip both the global check and
            // token parsing.
            switch(value)
            {
                case "caption":
                case "icon":
                case "message-box":
                    SetNormalFont(style, options);
                    break;
                case "menu":
                case "small-caption":
                case "status-bar":
                    SetSmallFont(style, options);
                    break;
                default:
                    {
                        var font = new StyleStorage
                        {
                            { "font-style", null },
                            { "font-variant", null },
                            { "font-weight", null },
                            { "font-size", null },
                            { "line-height", null },
                            { "font-family", null },
                        };

                        if (StyleUtility.IsGlobalValue(value, style, font.Keys, options))
                            return;

                        var index = 0;
                        var val = String.Empty;

                        while (StyleUtility.SkipWhitespace(value, ref index))
                        {
                            // An unreadable part ends the loop, and what was collected so far is
                            // still applied.
                            if (!TryReadPart(value, ref index, out val))
                                break;

                            if (val == "normal")
                            {
                                // normal can belong to several longhands, so it is offered to
                                // style, variant, weight and line height in turn, and it rejects
                                // the value only if all four refuse it.
                                if (!font.TrySetValue("font-style", val) && !font.TrySetValue("font-variant", val) && !font.TrySetValue("font-weight", val) && !font.TrySetValue("line-height", val))
                                    return;
                            }
                            else if (IsFontStyle(val))
                            {
                                if (!font.TrySetValue("font-style", val))
                                    return;
                            }
                            else if (IsFontVariant(val))
                            {
                                if (!font.TrySetValue("font-variant", val))
                                    return;
                            }
                            else if (IsFontWeight(val))
                            {
                                if (!font.TrySetValue("font-weight", val))
                                    return;
                            }
                            else if (IsFontSize(val))
                            {
                                if (!font.TrySetValue("font-size", val))
                                    return;

                                // A size may carry a line height after '/', as in 14px/1.5; the
                                // token after the slash is read either way, and it is stored only
                                // if IsLineHeight accepts it.
                                if (StyleUtility.TrySkipSeparator(value, ref index, '/'))
                                {
                                    if (StyleUtility.TryReadNext(value, ref index, out val, false))
                                    {
                                        if (IsLineHeight(val) && !font.TrySetValue("line-height", val))
                                            return;
                                    }
                                }
                            }
                            else
                            {
                                // Anything unmatched starts the family list. Later parts after
                                // commas are appended with ", ", so "Arial, serif" becomes one
                                // font-family value, and inherit or initial inside the list
                                // rejects the value.
                                var families = val;

                                while (StyleUtility.TrySkipSeparator(value, ref index, ',') && TryReadPart(value, ref index, out val))
                                {
                                    if (val == "inherit" || val == "initial")
                                        return;

                                    families = families + ", " + val;
                                }

                                if (!font.TrySetValue("font-family", families))
                                    return;
                            }
                        }

                        // For "italic bold 14px/1.5 Arial, serif": italic is the style, bold the
                        // weight, 14px the size, 1.5 the line height, and "Arial, serif" the
                        // family; font-variant stays null.
                        style.SetValues(font, options);
                    }
                    break;
            }
        }

        #endregion
    }
}
