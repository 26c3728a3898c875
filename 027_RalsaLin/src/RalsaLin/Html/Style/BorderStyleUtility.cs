/*
 * Parses the border family of shorthands into their per-side longhands. The border, border-top,
 * border-right, border-bottom and border-left readers share one private ReadBorder. It builds
 * three StyleStorage groups (widths, styles, colors) and fills every key in a group with the
 * single width, style or color found in the value. GetCachedReadBorder parses that value once and
 * remembers it in a static dictionary. The color, style and width readers take one to four tokens
 * and hand them to SetQuadValues, border-radius also splits values at a '/', and border-image
 * reads source, slice/width/outset and repeat. A rejected token leaves the style untouched.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Html.Style
{
    static class BorderStyleUtility
    {
        #region Helpers

        /// <summary>
        /// Memoizes GetCachedReadBorder by the exact raw value string; only values that parse
        /// without an unknown word are stored, and nothing in this class removes entries.
        /// </summary>
        static readonly Dictionary<String, BorderStyle> borderStyles = new Dictionary<String, BorderStyle>();

        /// <summary>
        /// Per-side longhand names in top, right, bottom, left order, the order in which
        /// SetQuadValues receives them.
        /// </summary>
        static readonly String[] colorNames = new String[]
        {
            "border-top-color",
            "border-right-color",
            "border-bottom-color",
            "border-left-color",
        };

        /// <summary>
        /// Corner names clockwise from top-left; ReadBorderRadius indexes this array directly, so
        /// this order fixes which corner receives which horizontal value.
        /// </summary>
        static readonly String[] radiusNames = new String[]
        {
            "border-top-left-radius",
            "border-top-right-radius",
            "border-bottom-right-radius",
            "border-bottom-left-radius"
        };

        static readonly String[] styleNames = new String[]
        {
            "border-top-style",
            "border-right-style",
            "border-bottom-style",
            "border-left-style"
        };

        static readonly String[] widthNames = new String[]
        {
            "border-top-width",
            "border-right-width",
            "border-bottom-width",
            "border-left-width"
        };

        /// <summary>
        /// Slice tokens are the fill keyword, a unit value or a plain number.
        /// </summary>
        static Boolean IsImageSlice(String value)
        {
            Double v;
            String u;
            return value == "fill" || StyleUtility.TryParseUnit(value, out v, out u) || StyleUtility.TryParseNumber(value, out v);
        }

        /// <summary>
        /// Width tokens also allow auto.
        /// </summary>
        static Boolean IsImageWidth(String value)
        {
            Double v;
            String u;
            return value == "auto" || StyleUtility.TryParseUnit(value, out v, out u) || StyleUtility.TryParseNumber(value, out v);
        }

        /// <summary>
        /// Outset tokens allow only unit values and plain numbers.
        /// </summary>
        static Boolean IsImageOutset(String value)
        {
            Double v;
            String u;
            return StyleUtility.TryParseUnit(value, out v, out u) || StyleUtility.TryParseNumber(value, out v);
        }

        static Boolean IsImageRepeat(String value)
        {
            if (value == "stretch" || value == "repeat" || value == "round" || value == "space")
                return true;

            return false;
        }

        /// <summary>
        /// Copies the keys into a fresh array, so the loops in ReadBorder iterate a snapshot rather
        /// than the live key collection while TrySetValue writes into the same storage.
        /// </summary>
        static IEnumerable<String> GetKeys(IDictionary<String, String> dict)
        {
            var result = new String[dict.Count];
            var count = 0;

            foreach (var key in dict.Keys)
                result[count++] = key;

            return result;
        }

        /// <summary>
        /// Returns the color, width and style found in a border value, or null when a word is read
        /// that is neither a width nor a style. Each token is tried as a color first, then as a
        /// bare word, and an unreadable token ends the scan while keeping what was found. For "1px
        /// solid red", Width is 1px, Style is solid and Color is red; a later token of the same
        /// kind overwrites an earlier one.
        /// </summary>
        static BorderStyle? GetCachedReadBorder(String value)
        {
            BorderStyle border;

            if (borderStyles.TryGetValue(value, out border))
                return border;

            border = new BorderStyle();

            var index = 0;
            var val = String.Empty;

            while (StyleUtility.SkipWhitespace(value, ref index))
            {
                //Color
                if (StyleUtility.TryReadColor(value, ref index, out val))
                {
                    border.Color = val;
                }
                else if (StyleUtility.TryReadNext(value, ref index, out val, false))
                {
                    if (StyleUtility.IsWidth(val))
                        border.Width = val;
                    else if (StyleUtility.IsStyle(val))
                        border.Style = val;
                    else
                        return null;
                }
                else
                {
                    //This is an invalid/not supported border.
                    break;
                }
            }

            // The result is cached even when the scan stopped early, so a partial result is reused
            // for the same string.
            borderStyles[value] = border;
            return border;
        }

        /// <summary>
        /// Applies one border value to the width, style and color groups passed in and reports
        /// whether it was accepted; the side readers pass one key per group and the full shorthand
        /// passes four. A component missing from the value leaves its group's slots null, and
        /// SetValues still writes those nulls.
        /// </summary>
        static Boolean ReadBorder(String value, 
            HtmlElementStyle style, 
            StyleStorage widths,
            StyleStorage styles,
            StyleStorage colors,
            StyleValueOptions options)
        {
            //we check for global only here ...
            // other cases need 'special' treatment ...
            switch(value)
            { 
                // inherit and initial are applied to all three groups without parsing and count as
                // success, so the public ReadBorder also resets the border images in these cases.
                case "inherit":
                    style.SetInheritedValue(widths.Keys, options);
                    style.SetInheritedValue(styles.Keys, options);
                    style.SetInheritedValue(colors.Keys, options);
                    return true;
                case "initial":
                    style.SetInitialValue(widths.Keys, options);
                    style.SetInitialValue(styles.Keys, options);
                    style.SetInitialValue(colors.Keys, options);
                    return true;
            }

            var border = GetCachedReadBorder(value);

            if (!border.HasValue)
                return false;

            // The color is copied into every color key; if any key refuses it, the method returns
            // false before SetValues, so nothing from this value is applied.
            if (border.Value.Color != null)
            {
                foreach (var key in GetKeys(colors))
                {
                    if (!colors.TrySetValue(key, border.Value.Color))
                        return false;
                }
            }

            if (border.Value.Width != null)
            {
                foreach (var key in GetKeys(widths))
                {
                    if (!widths.TrySetValue(key, border.Value.Width))
                        return false;
                }
            }

            if (border.Value.Style != null)
            {
                foreach (var key in GetKeys(styles))
                {
                    if (!styles.TrySetValue(key, border.Value.Style))
                        return false;
                }
            }

            // Reached only after all three groups were filled; widths, styles and colors are then
            // written in that order.
            style.SetValues(widths, options);
            style.SetValues(styles, options);
            style.SetValues(colors, options);
            return true;
        }

        #endregion

        #region Readers

        /// <summary>
        /// When ReadBorder accepts the value, including inherit or initial, the five border-image
        /// longhands are set to null afterwards; a rejected value changes nothing.
        /// </summary>
        public static void ReadBorder(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            if (ReadBorder(value, style,
                new StyleStorage
                {
                    { "border-top-width", null},
                    { "border-right-width", null},
                    { "border-bottom-width", null},
                    { "border-left-width", null},
                },
                new StyleStorage
                {
                    { "border-top-style", null},
                    { "border-right-style", null},
                    { "border-bottom-style", null},
                    { "border-left-style", null},
                },
                new StyleStorage
                {
                    { "border-top-color", null},
                    { "border-right-color", null},
                    { "border-bottom-color", null},
                    { "border-left-color", null},
                }, options))
            {
                //The border shorthand resets the border images
                style.SetValue("border-image-outset", null, options);
                style.SetValue("border-image-repeat", null, options);
                style.SetValue("border-image-slice", null, options);
                style.SetValue("border-image-source", null, options);
                style.SetValue("border-image-width", null, options);
            }
        }

        /// <summary>
        /// Each group holds a single key, and the result of ReadBorder is ignored, so border images
        /// keep their values for side shorthands.
        /// </summary>
        public static void ReadBorderTop(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            ReadBorder(value, style, 
                new StyleStorage { { "border-top-width", null } }, 
                new StyleStorage { { "border-top-style", null } }, 
                new StyleStorage { { "border-top-color", null } }, options);
        }

        public static void ReadBorderRight(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            ReadBorder(value, style, 
                new StyleStorage { { "border-right-width", null } }, 
                new StyleStorage { { "border-right-style", null } }, 
                new StyleStorage { { "border-right-color", null } }, options);
        }

        public static void ReadBorderBottom(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            ReadBorder(value, style, 
                new StyleStorage { { "border-bottom-width", null } }, 
                new StyleStorage { { "border-bottom-style", null } }, 
                new StyleStorage { { "border-bottom-color", null } }, options);
        }

        public static void ReadBorderLeft(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            ReadBorder(value, style, 
                new StyleStorage { { "border-left-width", null } }, 
                new StyleStorage { { "border-left-style", null } },
                new StyleStorage { { "border-left-color", null } }, options);
        }

        /// <summary>
        /// Takes one to four colors for the sides; a non-color token or a fifth color returns
        /// without setting anything. The collected list, e.g. red and blue, is spread over
        /// colorNames by SetQuadValues.
        /// </summary>
        public static void ReadBorderColor(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            if (StyleUtility.IsGlobalValue(value, style, colorNames, options))
                return;

            var val = String.Empty;
            var index = 0;
            var parts = new List<String>(4);

            while (StyleUtility.SkipWhitespace(value, ref index))
            {
                // parts.Count == 4 is checked only when another token is present, so exactly four
                // colors still pass.
                if (!StyleUtility.TryReadColor(value, ref index, out val) || parts.Count == 4)
                    return;

                parts.Add(val);
            }

            StyleUtility.SetQuadValues(parts, colorNames, style, options);
        }

        /// <summary>
        /// Parses border-image as a url or none for the source, a slice of up to five tokens
        /// optionally followed by '/' width (up to four) and '/' outset (up to four), and a repeat
        /// keyword. In "url(a.png) 30 fill / 10px round", the slice takes 30 and fill, the width
        /// 10px, and round becomes the repeat.
        /// </summary>
        public static void ReadBorderImage(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            var imgStyle = new StyleStorage
            {
                { "border-image-source", null },
                { "border-image-slice", null },
                { "border-image-width", null },
                { "border-image-outset", null },
                { "border-image-repeat", null },
            };

            if (StyleUtility.IsGlobalValue(value, style, imgStyle.Keys, options))
                return;

            var index = 0;
            var val = String.Empty;

            while (StyleUtility.SkipWhitespace(value, ref index))
            {
                if (StyleUtility.TryReadUrl(value, ref index, out val))
                {
                    if (!imgStyle.TrySetValue("border-image-source", val))
                        return;
                }
                else if (StyleUtility.TryReadMultiValue(value, ref index, out val, 5, IsImageSlice, true))
                {
                    if (!imgStyle.TrySetValue("border-image-slice", val))
                        return;

                    if (StyleUtility.TrySkipSeparator(value, ref index, '/'))
                    {
                        // A width or outset that cannot be read after its '/' is skipped rather
                        // than rejecting the value.
                        if (StyleUtility.TryReadMultiValue(value, ref index, out val, 4, IsImageWidth, true) && !imgStyle.TrySetValue("border-image-width", val))
                            return;

                        if (StyleUtility.TrySkipSeparator(value, ref index, '/'))
                        {
                            if (StyleUtility.TryReadMultiValue(value, ref index, out val, 4, IsImageOutset, true) && !imgStyle.TrySetValue("border-image-outset", val))
                                return;
                        }
                    }
                }
                else if (StyleUtility.TryReadNext(value, ref index, out val, false))
                {
                    if (val == "none")
                    {
                        if (!imgStyle.TrySetValue("border-image-source", val))
                            return;
                    }
                    else if (IsImageRepeat(val))
                    {
                        if (!imgStyle.TrySetValue("border-image-repeat", val))
                            return;
                    }
                    else
                    {
                        // Any other keyword rejects the whole border-image.
                        return;
                    }
                }
                else
                {
                    //This is an invalid/not supported border image.
                    break;
                }
            }

            style.SetValues(imgStyle, options);
        }

        /// <summary>
        /// Reads up to four radius values, then, after a single '/', up to four more that are
        /// appended to each corner's stored value. Every token must parse as a unit value; a fifth
        /// value in a group or a second '/' returns before anything is set.
        /// </summary>
        public static void ReadBorderRadius(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            if (StyleUtility.IsGlobalValue(value, style, radiusNames, options))
                return;

            var val = String.Empty;
            var index = 0;
            var verParts = new List<String>(4);
            // Stays null unless a '/' occurs; at that point it becomes the list that new tokens
            // are added to.
            List<String> horParts = null;
            //By default we use the vertical values ...
            var parts = verParts;

            while (StyleUtility.SkipWhitespace(value, ref index))
            {
                if (StyleUtility.TryReadNext(value, ref index, out val, true))
                {
                    Double v; 
                    String u; 
                    if (!StyleUtility.TryParseUnit(val, out v, out u) || parts.Count == 4)
                        return;

                    parts.Add(val);
                }

                if (StyleUtility.TrySkipSeparator(value, ref index, '/'))
                {
                    //Jump to horizontal parts...
                    if (parts == verParts)
                        parts = horParts = new List<String>(4);
                    else
                        return;
                }
            }

            // The vertical values are set first because the horizontal step below reads them back
            // through style[name] and appends to them.
            StyleUtility.SetQuadValues(verParts, radiusNames, style, options);

            if (horParts != null)
            {
                // Horizontal values map to corners like the vertical ones: with two, top-left and
                // bottom-right take the first and top-right and bottom-left the second; with
                // three, bottom-left repeats the second. An empty list after '/' matches no case
                // and appends nothing.
                switch (horParts.Count)
                {
                    case 1: //assign to all
                        {
                            // For "10px / 5px", each corner ends up as its stored vertical value
                            // followed by " 5px", e.g. "10px 5px".
                            foreach (var name in radiusNames) 
                                style.SetValue(name, style[name] + " " + horParts[0], options);
                        }
                        break;
                    case 2:
                        {
                            style.SetValue(radiusNames[0], style[radiusNames[0]] + " " + horParts[0], options);
                            style.SetValue(radiusNames[1], style[radiusNames[1]] + " " + horParts[1], options);
                            style.SetValue(radiusNames[2], style[radiusNames[2]] + " " + horParts[0], options);
                            style.SetValue(radiusNames[3], style[radiusNames[3]] + " " + horParts[1], options);
                        }
                        break;
                    case 3:
                        {
                            style.SetValue(radiusNames[0], style[radiusNames[0]] + " " + horParts[0], options);
                            style.SetValue(radiusNames[1], style[radiusNames[1]] + " " + horParts[1], options);
                            style.SetValue(radiusNames[2], style[radiusNames[2]] + " " + horParts[2], options);
                            style.SetValue(radiusNames[3], style[radiusNames[3]] + " " + horParts[1], options);
                        }
                        break;
                    case 4:
                        {
                            style.SetValue(radiusNames[0], style[radiusNames[0]] + " " + horParts[0], options);
                            style.SetValue(radiusNames[1], style[radiusNames[1]] + " " + horParts[1], options);
                            style.SetValue(radiusNames[2], style[radiusNames[2]] + " " + horParts[2], options);
                            style.SetValue(radiusNames[3], style[radiusNames[3]] + " " + horParts[3], options);
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Takes one to four style keywords for the sides; any non-style token or a fifth one
        /// rejects the value.
        /// </summary>
        public static void ReadBorderStyle(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            if (StyleUtility.IsGlobalValue(value, style, styleNames, options))
                return;

            var parts = new List<String>(4);

            foreach (var part in StyleUtility.Split(value))
            {
                if (!StyleUtility.IsStyle(part) || parts.Count == 4)
                    return;

                parts.Add(part);
            }

            StyleUtility.SetQuadValues(parts, styleNames, style, options);
        }

        /// <summary>
        /// Follows the same pattern as ReadBorderStyle but checks each token with IsWidth.
        /// </summary>
        public static void ReadBorderWidth(String value, HtmlElementStyle style, StyleValueOptions options)
        {
            if (StyleUtility.IsGlobalValue(value, style, widthNames, options))
                return;

            var parts = new List<String>(4);

            foreach (var part in StyleUtility.Split(value))
            {
                if (!StyleUtility.IsWidth(part) || parts.Count == 4)
                    return;

                parts.Add(part);
            }

            StyleUtility.SetQuadValues(parts, widthNames, style, options);
        }

        #endregion

        /// <summary>
        /// Result of parsing one border value; a null field means that component was not present.
        /// </summary>
        struct BorderStyle
        {
            public String Color;
            public String Width;
            public String Style;
        }
    }
}
