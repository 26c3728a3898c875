/*
 * Parses the flex and flex-flow shorthands. ReadFlex writes fixed values directly for the auto and
 * none keywords and otherwise sorts each token into flex-grow, flex-shrink or flex-basis.
 * ReadFlexFlow sorts keywords into direction and wrap. Both give up on the value at the first
 * token they cannot place.
 */
using System;

namespace RalsaLin.Html.Style
{
    internal static class FlexStyleUtility
    {
        #region Helpers

        static Boolean IsDirection(String value)
        {
            if (value == "row" || value == "row-reverse" || value == "column" || value == "column-reverse")
                return true;

            return false;
        }

        static Boolean IsWrap(String value)
        {
            if (value == "nowrap" || value == "wrap" || value == "wrap-reverse")
                return true;

            return false;
        }

        #endregion

        #region Readers

        public static void ReadFlex(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            // auto and none are matched on the whole value before the global check: auto becomes 1
            // 1 auto and none becomes 0 0 auto.
            switch (value)
            {
                case "auto":
                    style.SetValue("flex-grow", "1", options);
                    style.SetValue("flex-shrink", "1", options);
                    style.SetValue("flex-basis", "auto", options);
                    break;
                case "none":
                    style.SetValue("flex-grow", "0", options);
                    style.SetValue("flex-shrink", "0", options);
                    style.SetValue("flex-basis", "auto", options);
                    break;
                default:
                    {
                        var flex = new StyleStorage
                        {
                            { "flex-grow", null },
                            { "flex-shrink", null },
                            { "flex-basis", null },
                        };

                        if (StyleUtility.IsGlobalValue(value, style, flex.Keys, options))
                            return;

                        Double flex_n;
                        String flex_u;

                        foreach (var part in StyleUtility.Split(value))
                        {
                            // auto or a value TryParseUnit accepts is the basis; because this test
                            // runs first, such a token never reaches the number branch.
                            if (part == "auto" || StyleUtility.TryParseUnit(part, out flex_n, out flex_u))
                            {
                                if (!flex.TrySetValue("flex-basis", part))
                                    return;
                            }
                            else if (StyleUtility.TryParseNumber(part, out flex_n))
                            {
                                // A plain number goes to flex-grow and, when grow refuses it, to
                                // flex-shrink; in "2 3 10px", 2 is offered to grow first and 3
                                // falls through to shrink if grow is taken.
                                if (!flex.TrySetValue("flex-grow", part) && !flex.TrySetValue("flex-shrink", part))
                                    return;
                            }
                            else
                            {
                                return;
                            }
                        }

                        // Slots the value did not mention are still null here.
                        style.SetValues(flex, options);
                    }
                    break;
            }
        }

        public static void ReadFlexFlow(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            var flow = new StyleStorage
            {
                { "flex-direction", null },
                { "flex-wrap", null },
            };

            if (StyleUtility.IsGlobalValue(value, style, flow.Keys, options))
                return;

            // Direction and wrap may come in either order, e.g. "wrap column"; any other keyword
            // rejects the value.
            foreach (var part in StyleUtility.Split(value))
            {
                if (IsDirection(part))
                {
                    if (!flow.TrySetValue("flex-direction", part))
                        return;
                }
                else if (IsWrap(part))
                {
                    if (!flow.TrySetValue("flex-wrap", part))
                        return;
                }
                else
                {
                    return;
                }
            }

            style.SetValues(flow, options);
        }

        #endregion
    }
}
