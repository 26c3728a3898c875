/*
 * Parses the CSS animation shorthand into its eight longhand properties. The value is split into
 * tokens, and each token is classified by its form or keyword and stored in a local StyleStorage.
 * A token that no slot accepts abandons the whole shorthand without touching the style. Only when
 * every token has been placed are all eight slots written through SetValues, so properties never
 * mentioned are passed along as null.
 */
using System;

namespace RalsaLin.Html.Style
{
    internal static class AnimationStyleUtility
    {
        #region Helpers

        static Boolean IsDirection(String value)
        {
            if (value == "normal" || value == "reverse" || value == "alternate" || value == "alternate-reverse")
                return true;

            return false;
        }

        static Boolean IsFillMode(String value)
        {
            if (value == "forwards" || value == "backwards" || value == "both")
                return true;

            return false;
        }

        static Boolean IsPlayState(String value)
        {
            if (value == "paused" || value == "running")
                return true;

            return false;
        }
        #endregion

        #region Readers

        public static void ReadAnimation(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            // Every longhand starts as null; a false result from TrySetValue means the current
            // token cannot be placed, and the method returns.
            var transition = new StyleStorage
            {
                { "animation-name", null },
                { "animation-duration", null },
                { "animation-timing-function", null },
                { "animation-delay", null },
                { "animation-iteration-count", null },
                { "animation-direction", null },
                { "animation-fill-mode", null },
                { "animation-play-state", null },
            };

            // When IsGlobalValue returns true for these keys, no tokens are parsed.
            if (StyleUtility.IsGlobalValue(value, style, transition.Keys, options))
                return;

            foreach (var opt in StyleUtility.Split(value))
            {
                // none must go into both animation-name and animation-fill-mode; if either slot
                // refuses it, the shorthand is dropped.
                if (opt == "none")
                {
                    if (!transition.TrySetValue("animation-name", opt) || !transition.TrySetValue("animation-fill-mode", opt))
                        return;
                }
                else if (StyleUtility.TryParseUnit(opt, out Double v, out String u))
                {
                    // A value with a unit is offered to animation-duration first and to
                    // animation-delay only when duration refuses it, so in "2s 1s" the first time
                    // is tried as the duration.
                    if (!transition.TrySetValue("animation-duration", opt) && !transition.TrySetValue("animation-delay", opt))
                        return;
                }
                else if (opt == "infinite" || StyleUtility.TryParseNumber(opt, out v))
                {
                    // infinite or a plain number is the iteration count; because TryParseUnit is
                    // tested first, a token it accepts never reaches this branch.
                    if (!transition.TrySetValue("animation-iteration-count", opt))
                        return;
                }
                else if (StyleUtility.IsTimingFunction(opt))
                {
                    if (!transition.TrySetValue("animation-timing-function", opt))
                        return;
                }
                else if (IsDirection(opt))
                {
                    if (!transition.TrySetValue("animation-direction", opt))
                        return;
                }
                else if (IsFillMode(opt))
                {
                    if (!transition.TrySetValue("animation-fill-mode", opt))
                        return;
                }
                else if (IsPlayState(opt))
                {
                    if (!transition.TrySetValue("animation-play-state", opt))
                        return;
                }
                else if (opt != "inherit" && opt != "initial")
                {
                    // Any token not matched above is taken as the animation name, e.g. spin in
                    // "spin 2s infinite".
                    if (!transition.TrySetValue("animation-name", opt))
                        return;
                }
                else
                {
                    //In order to specify specific animation properties in the shorthand,
                    //initial or inherited values are not permitted.
                    return;
                }
            }

            // Reached only when every token found a slot.
            style.SetValues(transition, options);
        }

        #endregion
    }
}
