/*
 * Parses the CSS background shorthand into eight longhands. A cursor walks the string, trying at
 * each position a color, then one or more url images, then a position with an optional '/' size,
 * and finally a bare keyword. Each match is stored in a local StyleStorage. An unknown keyword, or
 * a slot that refuses its value, returns without changing the style. A token that no reader
 * recognizes ends the walk, and the values gathered so far are still applied.
 */
using System;

namespace RalsaLin.Html.Style
{
    internal static class BackgroundStyleUtility
    {
        #region Helpers

        /// <summary>
        /// Accepts the five position keywords or any value TryParseUnit accepts.
        /// </summary>
        static Boolean IsPosition(String value)
        {
            if (value == "left" || value == "top" || value == "right" || value == "bottom" || value == "center")
                return true;

            Double v;
            String u;
            return StyleUtility.TryParseUnit(value, out v, out u);
        }

        /// <summary>
        /// Accepts auto, cover, contain or any value TryParseUnit accepts.
        /// </summary>
        static Boolean IsSize(String value)
        {
            if (value == "auto" || value == "cover" || value == "contain")
                return true;

            Double v;
            String u;
            return StyleUtility.TryParseUnit(value, out v, out u);
        }

        static Boolean IsRepeat(String value)
        {
            if (value == "repeat" || value == "repeat-x" || value == "repeat-y" || value == "no-repeat")
                return true;

            return false;
        }

        static Boolean IsOriginOrClip(String value)
        {
            if (value == "border-box" || value == "padding-box" || value == "content-box")
                return true;

            return false;
        }

        static Boolean IsAttachment(String value)
        {
            if (value == "scroll" || value == "fixed" || value == "local")
                return true;

            return false;
        }

        #endregion

        #region Readers

        public static void ReadBackground(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            var background = new StyleStorage
            {
                { "background-color", null },
                { "background-image", null },
                { "background-position", null },
                { "background-size", null },
                { "background-repeat", null },
                { "background-origin", null },
                { "background-clip", null },
                { "background-attachment", null },
            };

            if (StyleUtility.IsGlobalValue(value, style, background.Keys, options))
                return;

            var index = 0;
            var val = String.Empty;

            #region For each background layer...

            // SkipWhitespace moves index past blanks and reports whether input remains; every
            // branch below reads from the same index, so the order of the tests decides how a
            // token is classified.
            while (StyleUtility.SkipWhitespace(value, ref index))
            {
                //Color
                if (StyleUtility.TryReadColor(value, ref index, out val))
                {
                    if (!background.TrySetValue("background-color", val))
                        return;
                }
                //Image
                else if (StyleUtility.TryReadUrl(value, ref index, out val))
                {
                    var urls = val;

                    // Further images follow after commas and are joined with ", " into one
                    // background-image string; the loop ends at the first comma not followed by a
                    // url.
                    while (StyleUtility.TrySkipSeparator(value, ref index, ',') && StyleUtility.TryReadUrl(value, ref index, out val))
                    {
                        //Append with appropriate separator
                        urls = urls + ", " + val;
                    }

                    if (!background.TrySetValue("background-image", urls))
                        return;
                }
                //Position (and maybe size)
                else if (StyleUtility.TryReadMultiValue(value, ref index, out val, 2, IsPosition, true))
                {
                    // Up to two tokens accepted by IsPosition form the position, e.g. "left 10px".
                    if (!background.TrySetValue("background-position", val))
                        return;

                    //Size?
                    if (StyleUtility.TrySkipSeparator(value, ref index, '/'))
                    {
                        // After a '/', up to two size tokens are read; if none can be read, no
                        // size is stored and parsing continues.
                        if (StyleUtility.TryReadMultiValue(value, ref index, out val, 2, IsSize, false) && !background.TrySetValue("background-size", val))
                            return;
                    }
                }
                //Any other keyword
                else if (StyleUtility.TryReadNext(value, ref index, out val, false))
                {
                    if (val == "none")
                    {
                        if (!background.TrySetValue("background-image", val))
                            return;
                    }
                    else if (IsRepeat(val))
                    {
                        if (!background.TrySetValue("background-repeat", val))
                            return;
                    }
                    else if (IsOriginOrClip(val))
                    {
                        // A box keyword fills background-origin first; a second one falls through
                        // to background-clip when origin refuses it.
                        if (!background.TrySetValue("background-origin", val))
                        {
                            if (!background.TrySetValue("background-clip", val))
                                return;
                        }
                    }
                    else if (IsAttachment(val))
                    {
                        if (!background.TrySetValue("background-attachment", val))
                            return;
                    }
                    else
                    {
                        // An unrecognized keyword rejects the whole shorthand.
                        return;
                    }
                }
                else
                {
                    //This is an invalid/not supported background.
                    break;
                }
            }

            #endregion

            // Slots that were never matched are still null and are written together with the
            // matched ones.
            style.SetValues(background, options);
        }

        #endregion
    }
}
