/*
 * Parses a text-decoration shorthand into its line, colour and style longhands. inherit or initial
 * applies to all three at once. Otherwise tokens are sorted by kind into a StyleStorage that is
 * written to the style only after the whole value is read, so an unknown token or a refused value
 * leaves the style unchanged. For "underline wavy red", underline goes to the line and wavy to the
 * style, and red goes to the colour when it is a known colour.
 */
using System;

namespace RalsaLin.Html.Style
{
    /// <summary>
    /// The text-decoration
    /// 
    /// https://developer.mozilla.org/en-US/docs/Web/CSS/text-decoration
    /// </summary>
    internal static class TextDecorationStyleUtility
    {
        private static Boolean IsLine(System.String value)
        {
            switch (value)
            {
                case "none":
                case "underline":
                case "overline":
                case "line-through":
                    return true;

                default:
                    return false;
            }
        }

        /// <summary>
        /// Unlike StyleUtility.IsStyle, this accepts "wavy" and has none of the border-only
        /// keywords.
        /// </summary>
        private static Boolean IsStyle(System.String value)
        {
            switch (value)
            {
                case "solid":
                case "double":
                case "dotted":
                case "dashed":
                case "wavy":
                    return true;

                default:
                    return false;
            }
        }

        public static void ReadTextDecoration(System.String value, HtmlElementStyle style, StyleValueOptions options)
        {
            var storage = new StyleStorage() {
                { "text-decoration-line", null },
                { "text-decoration-color", null },
                { "text-decoration-style", null }
            };

            if (StyleUtility.IsGlobalValue(value, style, storage.Keys, options))
            {
                return;
            }

            System.String result;

            var index = 0;

            while (StyleUtility.SkipWhitespace(value, ref index))
            {
                // Colour is tried first, so a function form with inner spaces such as "rgb(1, 2,
                // 3)" is taken whole.
                if (StyleUtility.TryReadColor(value, ref index, out result))
                {
                    // A refused TrySetValue ends the method without writing anything.
                    if (!storage.TrySetValue("text-decoration-color", result))
                    {
                        return;
                    }

                    continue;
                }

                if (!StyleUtility.TryReadNext(value, ref index, out result))
                {
                    break;
                }

                if (TextDecorationStyleUtility.IsLine(result))
                {
                    if (!storage.TrySetValue("text-decoration-line", result))
                    {
                        return;
                    }
                }
                else if (TextDecorationStyleUtility.IsStyle(result))
                {
                    if (!storage.TrySetValue("text-decoration-style", result))
                    {
                        return;
                    }
                }
                else
                {
                    return;
                }
            }

            style.SetValues(storage, options);
        }
    }
}
