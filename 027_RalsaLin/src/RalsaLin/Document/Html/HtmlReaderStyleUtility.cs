/*
 * Converts the computed CSS values of parsed HTML elements into formatting on the document model:
 * character and paragraph formats, list styles, tables, rows and cells, section page setup,
 * pictures, horizontal rules, form fields and div groups. The public Update, Apply and Create
 * methods walk an HtmlElementStyle's key/value pairs and pass each value to private parsers, which
 * turn lengths into points, colors into Color values and keywords into enum members. Lengths, font
 * sizes, border widths and colors are parsed once per distinct string through four shared static
 * caches. The length caches hold factories that take the style, so em, rem and percent values are
 * resolved against the element's ancestors on every call. Font size resolution climbs the
 * ParentStyle chain and falls back to 12 points at the root. Several methods also write back to
 * the HTML element by copying attributes such as dir, align or valign into its style attribute.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using RalsaLin.Caching;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Html;
using RalsaLin.Html.Style;
using External.Fixed.Structure;

namespace RalsaLin.Document.Html
{
    /// <summary>
    /// All members are static, and the four caches below are the only state they share. Any other
    /// result depends only on the style tree and the document objects passed in.
    /// </summary>
    internal static class HtmlReaderStyleUtility
    {
        /// <summary>
        /// Maps a raw font-size string to a factory that turns it into points for a given style.
        /// Absolute sizes are converted once when the factory is built. Relative sizes keep their
        /// lookup inside the factory, so one entry serves every element that uses the same text,
        /// whatever its ancestors are.
        /// </summary>
        private static readonly ConcurrentCache<string, Func<HtmlElementStyle, double?>> cachedFontSizes =
            new ConcurrentCache<string, Func<HtmlElementStyle, double?>>(50);

        /// <summary>
        /// The key pairs the text with allowUnitless because a bare "12" resolves to pixels when
        /// unitless numbers are allowed and to null when they are not. The same text can therefore
        /// need two different factories.
        /// </summary>
        private static readonly ConcurrentCache<Tuple<string, bool>, Func<HtmlElementStyle, double?>> sizes =
            new ConcurrentCache<Tuple<string, bool>, Func<HtmlElementStyle, double?>>(50);

        /// <summary>
        /// Border widths get their own cache because the keywords thin, medium and thick and the em
        /// rule differ from those of general sizes (see GetBorderWidthFactory).
        /// </summary>
        private static readonly ConcurrentCache<string, Func<HtmlElementStyle, double?>> borderWidths =
            new ConcurrentCache<string, Func<HtmlElementStyle, double?>>(50);

        /// <summary>
        /// Holds the parsed color for each raw string. The value is nullable, so text that GetColor
        /// cannot read yields null, which TryGetColor reports as failure.
        /// </summary>
        private static readonly ConcurrentCache<string, Color?> colors =
            new ConcurrentCache<string, Color?>(50);

        /// <summary>
        /// Resolves the element's font-size to points and reports whether that worked. For example,
        /// with "2em" on an element whose parent is the root, the factory finds the default 12
        /// points and returns 24.
        /// </summary>
        internal static bool TryGetFontSize(HtmlElementStyle style, out double result)
        {
            // The factory is chosen by the text alone but invoked with this style, so relative
            // sizes are measured against this element's own ancestors rather than against
            // whichever element first filled the cache entry.
            double? value = cachedFontSizes.GetOrAdd(style["font-size"], GetFontSizeFactory).Invoke(style);
            if (value != null)
            {
                result = value.Value;
                return true;
            }
            result = 0;
            return false;
        }

        /// <summary>
        /// Resolves a general length to points. parentSize is used only for percentages and only
        /// when it is not NaN; without it a percentage fails. allowUnitless lets a bare number
        /// count as pixels, as callers reading HTML width and height attributes need.
        /// </summary>
        internal static bool TryGetSize(
            string value, HtmlElementStyle style, out double result, bool allowUnitless = false, double parentSize = Double.NaN)
        {
            Tuple<string, bool> key = Tuple.Create(value, allowUnitless);
            // The lambda uses the outer value, allowUnitless and parentSize rather than the cache
            // key, because parentSize is not part of the key. Its boolean result goes to the cache
            // together with the factory it produces.
            double? size = sizes.GetOrAdd(key, (Tuple<string, bool> cacheKey, out Func<HtmlElementStyle, double?> sizeFactory) =>
                TryGetSizeNoCache(value, out sizeFactory, allowUnitless, parentSize)).Invoke(style);
            // Failure is reported as false with a result of 0, so callers that ignore the flag
            // still get a neutral value.
            result = size ?? 0;
            return size != null;
        }

        /// <summary>
        /// Builds the factory for one length and returns a flag for the cache. The flag is false
        /// only when the factory captures parentSize, a value outside the cache key. For example,
        /// "50%" with parentSize 400 yields a factory that returns 200 and the flag false. "12"
        /// with allowUnitless yields a 12 px factory, and text that does not parse yields a factory
        /// that always returns null.
        /// </summary>
        internal static bool TryGetSizeNoCache(
            string value, out Func<HtmlElementStyle, double?> sizeFactory, bool allowUnitless = false, double parentSize = Double.NaN)
        {
            double parseResult;
            string unit;
            if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
            {
                // Percent of a known parent: the factory ignores the style it is given and returns
                // the captured share. Without a parent size, "%" falls through to GetSizeFactory,
                // which resolves only a zero and returns null for any other percentage.
                if (unit == "%" && !Double.IsNaN(parentSize))
                {
                    sizeFactory = _ => parentSize * (parseResult / 100.0);
                    return false;
                }
                sizeFactory = GetSizeFactory(parseResult, unit);
                return true;
            }
            // A bare number is read as pixels only when allowUnitless is set. Otherwise it falls
            // through to the null factory below.
            if (allowUnitless && StyleUtility.TryParseNumber(value, out parseResult))
            {
                sizeFactory = GetSizeFactory(parseResult, "px");
                return true;
            }
            // Unparseable text still gets a cacheable factory that always answers null, so
            // repeated lookups of the same bad text cost only the cache hit.
            sizeFactory = _ => null;
            return true;
        }

        /// <summary>
        /// Reads the color through the cache. On failure the out value is Color.Empty and the
        /// result false. "transparent" succeeds with a zero-alpha color, so callers can tell it
        /// apart from a failed parse.
        /// </summary>
        internal static bool TryGetColor(string value, HtmlElementStyle style, out Color color)
        {
            Color? inputColor = colors.GetOrAdd(value, GetColor);
            color = inputColor ?? Color.Empty;
            return inputColor != null;
        }

        /// <summary>
        /// Resolves a border-width value to points through the border cache. A failed parse gives
        /// false with 0, which leaves that side invisible in the border builders.
        /// </summary>
        internal static bool TryGetBorderWidth(string value, HtmlElementStyle style, out double result)
        {
            double? size = borderWidths.GetOrAdd(value, GetBorderWidthFactory).Invoke(style);
            result = size ?? 0;
            return size != null;
        }

        /// <summary>
        /// Accepts only whole numbers from 0 to 255, with optional surrounding white space, in the
        /// invariant culture. Values such as "256", "-1" or "50%" fail, so rgb() text with them is
        /// rejected as a whole.
        /// </summary>
        private static bool TryParseByte(string value, out byte result)
        {
            return Byte.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out result);
        }

        /// <summary>
        /// Reads a bare number as pixels and returns it in points. It is used for the cellpadding
        /// attribute, which carries no unit.
        /// </summary>
        private static bool TryParsePixels(string value, out double result)
        {
            if (!StyleUtility.TryParseNumber(value, out result))
                return false;

            result = LengthUnitConverter.Convert(result, LengthUnit.Pixel, LengthUnit.Point);
            return true;
        }

        /// <summary>
        /// Returns the nearest style, starting with this one, that declares font-size, or null when
        /// none in the chain does. The em and percent font-size factories start their parent lookup
        /// from that level.
        /// </summary>
        private static HtmlElementStyle GetFontStyle(HtmlElementStyle style)
        {
            return style == null || style.Contains("font-size") ? style : GetFontStyle(style.ParentStyle);
        }

        /// <summary>
        /// Maps the size attribute of a font tag to points. The absolute value picks a base size,
        /// and a leading sign then makes it relative to 12. Traces: "5" gives 18; "3" is not listed
        /// and gives 12; "+2" gives 10 and then 12 + 10 = 22; "-1" gives 8 and then 12 - 8 = 4.
        /// </summary>
        private static bool TryGetFontTagSize(string value, out double result)
        {
            if (!StyleUtility.TryParseNumber(value, out result))
                return false;

            // Math.Abs lets signed and unsigned forms share one table. Every value not listed,
            // including 0 and 3, takes the default of 12.
            switch (Math.Abs(result))
            {
                case 1:
                    result = 8;
                    break;
                case 2:
                    result = 10;
                    break;
                case 4:
                    result = 14;
                    break;
                case 5:
                    result = 18;
                    break;
                case 6:
                    result = 24;
                    break;
                case 7:
                    result = 35;
                    break;
                default:
                    result = 12;
                    break;
            }

            // The sign is read from the original text because the parsed number has already been
            // replaced. The text is known to be non-empty at this point, since the number parsed.
            switch (value.TrimStart()[0])
            {
                case '+':
                    result = 12 + result;
                    break;
                case '-':
                    result = 12 - result;
                    break;
            }

            return true;
        }

        /// <summary>
        /// Builds the font-size factory for one text. Keywords map to fixed point sizes, with
        /// x-small and xx-small both at 8. Absolute units are converted once. em and percent are
        /// measured against the parent's font size, and rem against the html element. Anything else
        /// yields null, so TryGetFontSize then fails.
        /// </summary>
        private static Func<HtmlElementStyle, double?> GetFontSizeFactory(string value)
        {
            double parseResult;
            switch (value)
            {
                case "x-small":
                case "xx-small":
                    return _ => 8;
                case "small":
                    return _ => 10;
                case "medium":
                    return _ => 12;
                case "large":
                    return _ => 14;
                case "x-large":
                    return _ => 18;
                case "xx-large":
                    return _ => 24;
                default:
                    string unit;
                    if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
                    {
                        // A zero returns 0 before the unit is examined, so "0" with any unit,
                        // including units handled nowhere below, resolves to 0.
                        if (parseResult == 0)
                            return _ => 0;

                        LengthUnit parsedUnit;
                        if (TryGetLengthUnit(unit, out parsedUnit))
                        {
                            // Absolute units are converted once here, and the closure captures the
                            // converted number. For example, "14pt" becomes a factory that always
                            // returns 14.
                            parseResult = LengthUnitConverter.Convert(parseResult, parsedUnit, LengthUnit.Point);
                            return _ => parseResult;
                        }
                        if (unit == "em")
                        {
                            // em on font-size is measured against the parent's size, not the
                            // element's own. Asking TryGetFontSize for this same style would come
                            // back to this same factory. For example, "1.5em" under a 12-point
                            // parent gives 18.
                            return style =>
                            {
                                double parentFontSize;
                                return TryGetParentFontSize(GetFontStyle(style), out parentFontSize) ?
                                    parentFontSize * parseResult : (double?)null;
                            };
                        }
                        if (unit == "rem")
                            return style => GetHtmlFontSize(style) * parseResult;
                        // Percent is also relative to the parent font size. For example, "150%"
                        // under a 12-point parent gives 18. If that lookup fails the factory
                        // answers null.
                        if (unit == "%")
                        {
                            return style =>
                            {
                                double parentFontSize;
                                return TryGetParentFontSize(GetFontStyle(style), out parentFontSize) ?
                                    parentFontSize * (parseResult / 100.0) : (double?)null;
                            };
                        }
                    }
                    // Keywords not listed, such as smaller or larger, and text that does not parse
                    // all end here.
                    return _ => null;
            }
        }

        /// <summary>
        /// Finds the font size that an element inherits. It walks up from the parent to the first
        /// ancestor that declares font-size and resolves that ancestor's value. When the chain ends
        /// first, or the style is null, it reports 12 points with success.
        /// </summary>
        private static bool TryGetParentFontSize(HtmlElementStyle style, out double result)
        {
            var parentStyle = style?.ParentStyle;
            if (parentStyle == null)
            {
                result = 12;
                return true;
            }
            // Going through TryGetFontSize means an ancestor's own em or percent value is resolved
            // against that ancestor's ancestors in turn. A chain of "50%" under "20pt" therefore
            // gives 10.
            if (parentStyle.Contains("font-size"))
                return TryGetFontSize(parentStyle, out result);

            return TryGetParentFontSize(parentStyle, out result);
        }

        /// <summary>
        /// Climbs the element tree, not the style tree, to the html element and reads its font
        /// size. When that size cannot be resolved the result is 12 points, so rem values always
        /// get a number.
        /// </summary>
        private static double GetHtmlFontSize(HtmlElementStyle style)
        {
            HtmlElement element = style.Element;
            while (element != null && element.TagName != "html")
            {
                element = element.Parent as HtmlElement;
            }

            double result;
            return TryGetFontSize(element?.GetStyle(), out result) ? result : 12;
        }

        /// <summary>
        /// Recognises only absolute units that LengthUnitConverter can convert: pt, px, in, cm, mm
        /// and pc. em, rem, percent and anything else return false, and the out value of Point must
        /// then be ignored.
        /// </summary>
        private static bool TryGetLengthUnit(string value, out LengthUnit result)
        {
            switch (value)
            {
                case "pt":
                    result = LengthUnit.Point;
                    return true;
                case "px":
                    result = LengthUnit.Pixel;
                    return true;
                case "in":
                    result = LengthUnit.Inch;
                    return true;
                case "cm":
                    result = LengthUnit.Centimeter;
                    return true;
                case "mm":
                    result = LengthUnit.Millimeter;
                    return true;
                case "pc":
                    result = LengthUnit.Pica;
                    return true;
                default:
                    result = LengthUnit.Point;
                    return false;
            }
        }

        /// <summary>
        /// Builds the border-width factory. The keywords give 0.5, 1 and 2 points. Absolute units
        /// are converted once. Unlike font-size, em here multiplies the element's own font size, so
        /// "2em" on a 12-point element gives 24. No percent branch exists, so percentages resolve
        /// to null and the border counts as unset.
        /// </summary>
        private static Func<HtmlElementStyle, double?> GetBorderWidthFactory(string value)
        {
            double parseResult;
            switch (value)
            {
                case "thin":
                    return _ => 0.5;
                case "medium":
                    return _ => 1;
                case "thick":
                    return _ => 2;
                default:
                    string unit;
                    if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
                    {
                        if (parseResult == 0)
                            return _ => 0;

                        LengthUnit parsedUnit;
                        if (TryGetLengthUnit(unit, out parsedUnit))
                        {
                            parseResult = LengthUnitConverter.Convert(parseResult, parsedUnit, LengthUnit.Point);
                            return _ => parseResult;
                        }
                        if (unit == "em")
                        {
                            return style =>
                            {
                                double parentFontSize;
                                return TryGetFontSize(style, out parentFontSize) ? parentFontSize * parseResult : (double?)null;
                            };
                        }
                        if (unit == "rem")
                            return style => GetHtmlFontSize(style) * parseResult;
                    }

                    return _ => null;
            }
        }

        /// <summary>
        /// Maps border-style keywords to the document's border styles. The 3D styles groove, ridge,
        /// inset and outset become Single, since no counterpart exists in the set used here.
        /// Unknown text returns null, meaning "not given", which callers keep apart from an
        /// explicit none.
        /// </summary>
        private static BorderStyle? GetBorderStyle(string value)
        {
            switch (value)
            {
                case "solid":
                case "groove":
                case "ridge":
                case "inset":
                case "outset":
                    return BorderStyle.Single;
                case "dashed":
                    return BorderStyle.Dashed;
                case "double":
                    return BorderStyle.Double;
                case "dotted":
                    return BorderStyle.Dotted;
                case "none":
                    return BorderStyle.None;
                default:
                    return null;
            }
        }

        /// <summary>
        /// Maps text-align, align or float keywords to an alignment. "middle" is accepted as a
        /// synonym for center. start and end depend on the writing direction, so "start" under
        /// direction:rtl gives Right. Unknown text returns false with Left.
        /// </summary>
        private static bool TryGetHorizontalAlignment(string value, HtmlElementStyle style, out HorizontalAlignment result)
        {
            switch (value)
            {
                case "left":
                    result = HorizontalAlignment.Left;
                    return true;
                case "right":
                    result = HorizontalAlignment.Right;
                    return true;
                case "center":
                case "middle":
                    result = HorizontalAlignment.Center;
                    return true;
                case "justify":
                    result = HorizontalAlignment.Justify;
                    return true;
                case "start":
                    // IsRightToLeft also copies a dir attribute into the element's style before
                    // reading direction, so this branch can change the element.
                    result = IsRightToLeft(style) ? HorizontalAlignment.Right : HorizontalAlignment.Left;
                    return true;
                case "end":
                    result = IsRightToLeft(style) ? HorizontalAlignment.Left : HorizontalAlignment.Right;
                    return true;
                default:
                    result = HorizontalAlignment.Left;
                    return false;
            }
        }

        /// <summary>
        /// Parses line-height into a value and a spacing rule. Absolute lengths give points with
        /// AtLeast; "150%" gives 1.5 with Multiple; "1.2em" or "1.2rem" give 1.2 with Multiple; a
        /// bare "2" gives 2 with Multiple; any zero gives 0 with AtLeast. "normal" and unknown
        /// units return false, with the rule set to Exactly.
        /// </summary>
        private static bool TryGetLineHeight(string value, out double result, out LineSpacingRule rule)
        {
            string unit;
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                if (result == 0)
                {
                    rule = LineSpacingRule.AtLeast;
                    return true;
                }

                LengthUnit parsedUnit;
                if (TryGetLengthUnit(unit, out parsedUnit))
                {
                    result = LengthUnitConverter.Convert(result, parsedUnit, LengthUnit.Point);
                    rule = LineSpacingRule.AtLeast;
                    return true;
                }
                if (unit == "%")
                {
                    result = result / 100;
                    rule = LineSpacingRule.Multiple;
                    return true;
                }
                // em and rem are kept as a multiple of the font size rather than converted to
                // points, so the parsed number is returned as it is.
                if (unit == "em" || unit == "rem")
                {
                    rule = LineSpacingRule.Multiple;
                    return true;
                }
            }
            else if (StyleUtility.TryParseNumber(value, out result))
            {
                rule = LineSpacingRule.Multiple;
                return true;
            }
            rule = LineSpacingRule.Exactly;
            return false;
        }

        /// <summary>
        /// Builds a general length factory from an already parsed number and unit. Zero
        /// short-circuits to 0. em uses the element's own font size, so "2em" at 12 points gives
        /// 24. rem uses the html size. Absolute units are converted once. Percent and unknown units
        /// give null.
        /// </summary>
        private static Func<HtmlElementStyle, double?> GetSizeFactory(double number, string unit)
        {
            if (number == 0)
                return _ => 0;
            if (unit == "em")
            {
                return style =>
                {
                    double fontSize;
                    return TryGetFontSize(style, out fontSize) ? fontSize * number : (double?)null;
                };
            }
            if (unit == "rem")
                return style => GetHtmlFontSize(style) * number;
            LengthUnit result;
            if (TryGetLengthUnit(unit, out result))
            {
                // The parameter is overwritten with the converted value before the closure
                // captures it, so the factory returns points, not the original number.
                number = LengthUnitConverter.Convert(number, result, LengthUnit.Point);
                return _ => number;
            }
            return _ => null;
        }

        /// <summary>
        /// Returns the first non-empty name in a comma-separated font-family list, with quotes and
        /// white space stripped. For example, "'Times New Roman', serif" gives Times New Roman, and
        /// ", Arial" skips the empty first entry and gives Arial. It returns false when every entry
        /// is empty.
        /// </summary>
        private static bool TryGetFontFamily(string value, out string result)
        {
            foreach (string s in value.Split(','))
            {
                string resultString = s.Trim(fontFamilyTrimChars);
                if (resultString.Length > 0)
                {
                    result = resultString;
                    return true;
                }
            }
            result = null;
            return false;
        }

        /// <summary>
        /// A static readonly field is initialised when the type is initialised, before any static
        /// method runs, so placing it after its first use is harmless.
        /// </summary>
        private static readonly char[] fontFamilyTrimChars = {'\r', '\n', '\t', ' ', '"', '\''};

        /// <summary>
        /// Parses letter-spacing to points. "normal" and any zero give 0. Absolute units are
        /// converted, em uses the element's own font size and rem the html size. Percent and
        /// unknown units return false, and the out value must then be ignored.
        /// </summary>
        private static bool TryGetLetterSpacing(string value, HtmlElementStyle style, out double result)
        {
            if (value == "normal")
            {
                result = 0;
                return true;
            }
            string unit;
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                if (result == 0)
                    return true;

                LengthUnit parsedUnit;
                if (TryGetLengthUnit(unit, out parsedUnit))
                {
                    result = LengthUnitConverter.Convert(result, parsedUnit, LengthUnit.Point);
                    return true;
                }
                double fontSize;
                if (unit == "em" && TryGetFontSize(style, out fontSize))
                {
                    result = fontSize * result;
                    return true;
                }
                if (unit == "rem")
                {
                    result = GetHtmlFontSize(style) * result;
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Parses a vertical-align length into a character position in points. Absolute, em and rem
        /// values resolve as for letter spacing. A percentage is a share of the line-height: for
        /// example, "50%" with line-height "20pt" gives 10. Keywords such as baseline return false.
        /// </summary>
        private static bool TryGetCharacterPosition(string value, HtmlElementStyle style, out double result)
        {
            string unit;            
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                if (result == 0)
                    return true;

                LengthUnit parsedUnit;
                if (TryGetLengthUnit(unit, out parsedUnit))
                {
                    result = LengthUnitConverter.Convert(result, parsedUnit, LengthUnit.Point);
                    return true;
                }
                double fontSize;
                if (unit == "em" && TryGetFontSize(style, out fontSize))
                {
                    result = fontSize * result;
                    return true;
                }
                if (unit == "rem")
                {
                    result = GetHtmlFontSize(style) * result;
                    return true;
                }
                double lineHeight;
                LineSpacingRule spacingRule;
                if (unit == "%" && TryGetLineHeight(style["line-height"], out lineHeight, out spacingRule))
                {
                    result = lineHeight * (result / 100.0);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Maps text-decoration-style to an underline type, with wavy becoming Wave. Unknown text
        /// returns false with None, and the underline is then not applied at all by the callers.
        /// </summary>
        private static bool TryGetUnderlineType(string value, out UnderlineType result)
        {
            switch (value)
            {
                case "solid":
                    result = UnderlineType.Single;
                    return true;
                case "double":
                    result = UnderlineType.Double;
                    return true;
                case "dotted":
                    result = UnderlineType.Dotted;
                    return true;
                case "dashed":
                    result = UnderlineType.Dashed;
                    return true;
                case "wavy":
                    result = UnderlineType.Wave;
                    return true;
                default:
                    result = UnderlineType.None;
                    return false;
            }
        }

        /// <summary>
        /// Maps both CSS list-style-type keywords and the single-character HTML type attribute
        /// values to list templates. The match is case sensitive, so "a" and "A", and "i" and "I",
        /// pick lower and upper forms. decimal-leading-zero is treated as plain decimal. Unknown
        /// text returns false with Bullet.
        /// </summary>
        private static bool TryGetListTemplateType(string value, out ListTemplateType listType)
        {
            switch (value)
            {
                case "circle":
                    listType = ListTemplateType.BulletCircle;
                    return true;
                case "disc":
                    listType = ListTemplateType.Bullet;
                    return true;
                case "square":
                    listType = ListTemplateType.BulletSquare;
                    return true;
                case "decimal":
                case "decimal-leading-zero":
                case "1":
                    listType = ListTemplateType.NumberWithDot;
                    return true;
                case "lower-alpha":
                case "lower-latin":
                case "a":
                    listType = ListTemplateType.LowerLetterWithDot;
                    return true;
                case "lower-roman":
                case "i":
                    listType = ListTemplateType.LowerRomanNumberWithDot;
                    return true;
                case "upper-alpha":
                case "upper-latin":
                case "A":
                    listType = ListTemplateType.UpperLetterWithDot;
                    return true;
                case "upper-roman":
                case "I":
                    listType = ListTemplateType.UpperRomanNumberWithDot;
                    return true;
                case "none":
                    listType = ListTemplateType.None;
                    return true;
                default:
                    listType = ListTemplateType.Bullet;
                    return false;
            }
        }

        /// <summary>
        /// Reads border-spacing or the cellspacing attribute and keeps only the first of one or two
        /// values, which is used as the cell spacing. A bare number is taken as pixels, to cover
        /// the attribute. Three or more values, or a null string (treated as empty), return false
        /// with 0.
        /// </summary>
        private static bool TryGetBorderSpacing(string value, HtmlElementStyle style, out double result)
        {
            string[] parts = StyleUtility.Split(value ?? String.Empty);
            if (parts.Length >= 1 && parts.Length <= 2)
            {
                string unit;
                if (StyleUtility.TryParseUnit(parts[0], out result, out unit))
                {
                    if (result == 0)
                        return true;

                    LengthUnit parsedUnit;
                    if (TryGetLengthUnit(unit, out parsedUnit))
                    {
                        result = LengthUnitConverter.Convert(result, parsedUnit, LengthUnit.Point);
                        return true;
                    }

                    double fontSize;
                    if (unit == "em" && TryGetFontSize(style, out fontSize))
                    {
                        result = fontSize * result;
                        return true;
                    }
                    if (unit == "rem")
                    {
                        result = GetHtmlFontSize(style) * result;
                        return true;
                    }
                }
                else if (StyleUtility.TryParseNumber(parts[0], out result))
                {
                    result = LengthUnitConverter.Convert(result, LengthUnit.Pixel, LengthUnit.Point);
                    return true;
                }
            }
            result = 0;
            return false;
        }

        /// <summary>
        /// Parses a width for a table or cell. Lengths become points. A percentage is kept as
        /// Percentage with its raw number, so "50%" gives 50 Percentage. A bare number is read as
        /// pixels, as the width attribute needs. Anything else returns false with the default
        /// value.
        /// </summary>
        private static bool TryGetTableWidth(string value, HtmlElementStyle style, out TableWidth result)
        {
            double parseResult;
            string unit;
            if (StyleUtility.TryParseUnit(value, out parseResult, out unit))
            {
                if (parseResult == 0)
                {
                    result = new TableWidth(0, TableWidthUnit.Point);
                    return true;
                }

                LengthUnit parsedUnit;
                if (TryGetLengthUnit(unit, out parsedUnit))
                {
                    result = new TableWidth(LengthUnitConverter.Convert(parseResult, parsedUnit, LengthUnit.Point), TableWidthUnit.Point);
                    return true;
                }

                double fontSize;
                if (unit == "em" && TryGetFontSize(style, out fontSize))
                {
                    result = new TableWidth(fontSize * parseResult, TableWidthUnit.Point);
                    return true;
                }
                if (unit == "rem")
                {
                    result = new TableWidth(GetHtmlFontSize(style) * parseResult, TableWidthUnit.Point);
                    return true;
                }
                if (unit == "%")
                {
                    result = new TableWidth(parseResult, TableWidthUnit.Percentage);
                    return true;
                }
            }
            else if (StyleUtility.TryParseNumber(value, out parseResult))
            {
                result = new TableWidth(LengthUnitConverter.Convert(parseResult, LengthUnit.Pixel, LengthUnit.Point), TableWidthUnit.Point);
                return true;
            }
            result = default(TableWidth);
            return false;
        }

        /// <summary>
        /// Returns the nearest style, starting with this one, that declares the given property, or
        /// null when none does.
        /// </summary>
        private static HtmlElementStyle GetStyleForProperty(HtmlElementStyle style, string property)
        {
            return style == null || style.Contains(property)
                ? style
                : GetStyleForProperty(style.ParentStyle, property);
        }

        /// <summary>
        /// Resolves the same property on the nearest ancestor that declares it, so that a
        /// percentage below can be measured against it. When no ancestor declares it, the result is
        /// false with 0.
        /// </summary>
        private static bool TryGetParentLengthPropertyValue(HtmlElementStyle style, string property, out double result)
        {
            var parentStyle = style?.ParentStyle;
            if (parentStyle == null)
            {
                result = 0;
                return false;
            }
            if (parentStyle.Contains(property))
            {
                GetAttributeOrProperty("width", "width", parentStyle);
                return TryGetLengthPropertyValue(parentStyle[property], parentStyle, property, out result);
            }
            return TryGetParentLengthPropertyValue(parentStyle, property, out result);
        }

        /// <summary>
        /// Resolves a length property to points. A percentage is measured against the same property
        /// on an ancestor. For example, a width of "50%" inside a parent width of "400pt" gives
        /// 200, and "50%" of "50%" of "400pt" gives 100, since the ancestor lookup recurses. On
        /// false the out value must be ignored.
        /// </summary>
        private static bool TryGetLengthPropertyValue(string value, HtmlElementStyle style, string property, out double result)
        {
            string unit;
            if (StyleUtility.TryParseUnit(value, out result, out unit))
            {
                if (result == 0)
                    return true;

                LengthUnit parsedUnit;
                if (TryGetLengthUnit(unit, out parsedUnit))
                {
                    result = LengthUnitConverter.Convert(result, parsedUnit, LengthUnit.Point);
                    return true;
                }

                double fontSize;
                if (unit == "em" && TryGetFontSize(style, out fontSize))
                {
                    result = fontSize * result;
                    return true;
                }
                if (unit == "rem")
                {
                    result = GetHtmlFontSize(style) * result;
                    return true;
                }
                double parentSize;
                // The search first moves to the style that actually declares the property,
                // starting here, and then looks above it. The percentage is therefore measured
                // against the next level that declares the property.
                if (unit == "%" && TryGetParentLengthPropertyValue(GetStyleForProperty(style, property), property, out parentSize))
                {
                    result = parentSize * (result / 100.0);
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Maps the mso-rotate value to a cell text direction. Only the exact strings "90" and
        /// "-90" rotate; every other value, including "270", gives LeftToRight.
        /// </summary>
        private static TableCellTextDirection GetTableCellTextDirection(string value)
        {
            switch (value)
            {
                case "90":
                    return TableCellTextDirection.BottomToTop;
                case "-90":
                    return TableCellTextDirection.TopToBottom;
                default:
                    return TableCellTextDirection.LeftToRight;
            }
        }

        /// <summary>
        /// Maps vertical-align or valign to a cell alignment. baseline, sub and text-bottom go to
        /// the bottom, and super and text-top go to the top. Unknown values return false with Top,
        /// so the cell keeps its current alignment.
        /// </summary>
        private static bool TryGetTableCellVerticalAlignment(string value, out VerticalAlignment result)
        {
            switch (value)
            {
                case "bottom":
                case "baseline":
                case "text-bottom":
                case "sub":
                    result = VerticalAlignment.Bottom;
                    return true;
                case "top":
                case "text-top":
                case "super":
                    result = VerticalAlignment.Top;
                    return true;
                case "middle":
                    result = VerticalAlignment.Center;
                    return true;
                default:
                    result = VerticalAlignment.Top;
                    return false;
            }
        }

        /// <summary>
        /// Only portrait and landscape are recognised; any other value leaves the section's
        /// orientation as it is.
        /// </summary>
        private static bool TryGetPageOrientation(string value, out Orientation result)
        {
            switch (value)
            {
                case "portrait":
                    result = Orientation.Portrait;
                    return true;
                case "landscape":
                    result = Orientation.Landscape;
                    return true;
                default:
                    result = Orientation.Portrait;
                    return false;
            }
        }

        /// <summary>
        /// Applies a named page size to the page setup and reports whether the name was known.
        /// Names with a PaperType member set that member. jis-b4, jis-b5 and ledger instead set
        /// width and height directly, from millimetres or inches converted to points. A true result
        /// makes UpdateSectionFormat ignore later size-width and size-height values.
        /// </summary>
        private static bool TryGetPaperType(string value, PageSetup pageSetup)
        {
            switch (value)
            {
                case "a3":
                    pageSetup.PaperType = PaperType.A3;
                    return true;
                case "a4":
                    pageSetup.PaperType = PaperType.A4;
                    return true;
                case "a5":
                    pageSetup.PaperType = PaperType.A5;
                    return true;
                case "b4":
                    pageSetup.PaperType = PaperType.B4;
                    return true;
                case "b5":
                    pageSetup.PaperType = PaperType.B5;
                    return true;
                case "letter":
                    pageSetup.PaperType = PaperType.Letter;
                    return true;
                case "legal":
                    pageSetup.PaperType = PaperType.Legal;
                    return true;
                case "jis-b4":
                    pageSetup.PageWidth = LengthUnitConverter.Convert(257, LengthUnit.Millimeter, LengthUnit.Point);
                    pageSetup.PageHeight = LengthUnitConverter.Convert(364, LengthUnit.Millimeter, LengthUnit.Point);
                    return true;
                case "jis-b5":
                    pageSetup.PageWidth = LengthUnitConverter.Convert(182, LengthUnit.Millimeter, LengthUnit.Point);
                    pageSetup.PageHeight = LengthUnitConverter.Convert(257, LengthUnit.Millimeter, LengthUnit.Point);
                    return true;
                case "ledger":
                    pageSetup.PageWidth = LengthUnitConverter.Convert(11, LengthUnit.Inch, LengthUnit.Point);
                    pageSetup.PageHeight = LengthUnitConverter.Convert(17, LengthUnit.Inch, LengthUnit.Point);
                    return true;
                default:
                    return false;
            }
        }

        #region HTML element handling

        /// <summary>
        /// "bold", "bolder" and numeric weights above 550 count as bold. For example, 600 and 700
        /// are bold, while 500 and "lighter" are not.
        /// </summary>
        private static bool IsBold(string value)
        {
            double number;
            return value == "bold" || value == "bolder"
                || StyleUtility.TryParseNumber(value, out number) && number > 550;
        }

        /// <summary>
        /// The dir attribute is copied into the direction property first, so dir="rtl" with no CSS
        /// still counts. Each call on an element that has a dir attribute appends another direction
        /// declaration to its style attribute.
        /// </summary>
        private static bool IsRightToLeft(HtmlElementStyle style)
        {
            ConvertAttributeToProperty("dir", "direction", style);
            return style["direction"] == "rtl";
        }

        /// <summary>
        /// Applies per-side border data to a border set, one side at a time. Note the order is
        /// bottom, top, left, right, and callers must pass values in that order. When the HTML
        /// border attribute is positive, the set supports inside lines, and all four colors match,
        /// the inside lines are drawn Single in that color, with the attribute number as their
        /// width.
        /// </summary>
        private static void UpdateMultipleBorders(MultipleBorders borders,
            BorderStyle? borderBottomStyle, BorderStyle? borderTopStyle, BorderStyle? borderLeftStyle,
            BorderStyle? borderRightStyle, Color borderBottomColor, Color borderTopColor, Color borderLeftColor,
            Color borderRightColor, double borderBottomSize, double borderTopSize, double borderLeftSize,
            double borderRightSize, double borderAttribute, int borderBottomSpace = 0, int borderTopSpace = 0,
            int borderLeftSpace = 0, int borderRightSpace = 0)
        {
            UpdateSingleBorder(borders, MultipleBorderTypes.Bottom, borderBottomStyle, borderBottomColor, borderBottomSize, borderBottomSpace);
            UpdateSingleBorder(borders, MultipleBorderTypes.Top, borderTopStyle, borderTopColor, borderTopSize, borderTopSpace);
            UpdateSingleBorder(borders, MultipleBorderTypes.Left, borderLeftStyle, borderLeftColor, borderLeftSize, borderLeftSpace);
            UpdateSingleBorder(borders, MultipleBorderTypes.Right, borderRightStyle, borderRightColor, borderRightSize, borderRightSpace);

            // Util.AllEqual compares the four side colors. For example, border="1" with no CSS
            // colors leaves all four Gray, so inside lines are added, while one side in red
            // suppresses them.
            if (borderAttribute > 0 && borders.SupportsBorderType(SingleBorderType.InsideHorizontal) &&
                borders.SupportsBorderType(SingleBorderType.InsideVertical) &&
                Util.AllEqual(borderBottomColor, borderTopColor, borderLeftColor, borderRightColor))
            {
                UpdateSingleBorder(borders, MultipleBorderTypes.Inside, BorderStyle.Single, borderBottomColor, borderAttribute, 0);
            }
        }

        /// <summary>
        /// Writes one side. A null style leaves it untouched, since the property was not given. A
        /// visible style with positive size and non-zero alpha sets the border. Anything else
        /// clears the side, but only if some part of it currently has a style other than None, so
        /// sides that are already empty are not rewritten.
        /// </summary>
        private static void UpdateSingleBorder(
            MultipleBorders borders, MultipleBorderTypes type, BorderStyle? style, Color color, double size, int space)
        {
            if (style == null)
                return;

            // A color whose alpha is 0, such as the transparent value GetColor returns, makes the
            // border invisible and takes the clearing path.
            if (style != BorderStyle.None && size > 0 && color.A > 0)
            {
                borders.SetBorders(type, new SingleBorder(style.Value, color, size, space));
            }
            else if (MultipleBorders.ToSingleBorderTypes(type).Any(border => borders[border].Style != BorderStyle.None))
            {
                borders.SetBorders(type, BorderStyle.None, Color.Empty, 0);
            }
        }

        /// <summary>
        /// Changes only the space of a border that already exists and is visible. A missing border,
        /// style None or width 0 returns false with no change. With increaseCurrentSpace the space
        /// is added to the current one; otherwise it replaces it.
        /// </summary>
        private static bool TryUpdateBorderSpace(MultipleBorders borders, SingleBorderType type,
            int space, bool increaseCurrentSpace = false)
        {
            var border = borders.GetBorder(type);
            if (border == null || border.Value.Style == BorderStyle.None || border.Value.Width == 0)
                return false;
            
            borders.SetBorder(type, new SingleBorder(border.Value.Style, border.Value.Color, border.Value.Width,
                increaseCurrentSpace ? border.Value.Space + space : space));
            return true;
        }

        /// <summary>
        /// Gives a paragraph the built-in heading style of the nearest h1 to h6 element at or above
        /// the style. With no heading ancestor it returns without change. handledHeadingStyles
        /// keeps one bit per level, indexed 0 to 5, so each document heading style gets its font
        /// format from HTML only once.
        /// </summary>
        private static void CheckForHeadlineStyles(Paragraph paragraph, HtmlElementStyle style, BitArray handledHeadingStyles)
        {
            int index = -1;
            ParagraphStyle paragraphStyle = null;
            while (paragraphStyle == null)
            {
                // The loop checks this style's tag and, if it is not a heading, moves to the
                // parent style. It ends with a heading style or returns once the chain is
                // exhausted.
                switch (style.Element.TagName)
                {
                    case "h1":
                        paragraphStyle = (ParagraphStyle)paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading1);
                        index = 0;
                        break;
                    case "h2":
                        paragraphStyle = (ParagraphStyle)paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading2);
                        index = 1;
                        break;
                    case "h3":
                        paragraphStyle = (ParagraphStyle)paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading3);
                        index = 2;
                        break;
                    case "h4":
                        paragraphStyle = (ParagraphStyle)paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading4);
                        index = 3;
                        break;
                    case "h5":
                        paragraphStyle = (ParagraphStyle)paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading5);
                        index = 4;
                        break;
                    case "h6":
                        paragraphStyle = (ParagraphStyle)paragraph.Document.Styles.GetOrAdd(StyleTemplateType.Heading6);
                        index = 5;
                        break;
                    default:
                        if ((style = style.ParentStyle) == null)
                            return;
                        break;
                }
            }

            // With a null bit array the font copy is skipped, but the paragraph still gets the
            // heading style below.
            if (handledHeadingStyles != null && !handledHeadingStyles[index])
            {
                // A new element with only the heading tag name carries no inline declarations from
                // the current heading. It is added to the body only long enough to read its
                // computed style and is removed right after, so the document tree is left as it
                // was.
                var element = new HtmlElement(style.Element.TagName);
                style.Element.Document.Body.Nodes.Add(element);

                var pStyle = paragraphStyle;
                UpdateFontFormat(pStyle.CharacterFormat, element.GetStyle(), true, true);

                style.Element.Document.Body.Nodes.Remove(element);
                // Marking the level after the copy means later headings of the same level reuse
                // the document style without touching it again.
                handledHeadingStyles[index] = true;
            }

            paragraph.ParagraphFormat.Style = paragraphStyle;
        }

        /// <summary>
        /// Chooses between an HTML attribute and a CSS property. The attribute wins only when the
        /// property is absent or at its default. Examples: width="100" with no CSS width gives
        /// "100", and width="100" with style "width:50%" gives "50%". A non-inherited property that
        /// is not set and has no attribute gives an empty string.
        /// </summary>
        private static string GetAttributeOrProperty(string attributeName, string propertyName, HtmlElementStyle style)
        {
            if (style.Element.HasAttribute(attributeName))
            {
                if (!style.Contains(propertyName) || style.IsDefault(propertyName))
                {
                    return style.Element.GetAttribute(attributeName);
                }
            }
            return StyleUtility.IsInheritedProperty(propertyName) || style.Contains(propertyName) ? style[propertyName] : String.Empty;
        }

        /// <summary>
        /// Parses a color string into a Color, or returns null. It accepts three- and six-digit
        /// hex, rgb(), rgba(), names found in HtmlUtility.Colors, and "transparent". Text rejected
        /// by StyleUtility.TryReadColor, and any text starting with hsl, returns null.
        /// </summary>
        private static Color? GetColor(string value)
        {
            int index = 0;
            string colorName;
            if (StyleUtility.TryReadColor(value, ref index, out colorName) && !value.StartsWith("hsl", StringComparison.OrdinalIgnoreCase))
            {
                if (value[0] == '#')
                {
                    value = value.Substring(1);
                    if (value.Length == 3)
                    {
                        // Three-digit hex is widened by repeating each digit, so "#abc" becomes
                        // "aabbcc" before parsing.
                        value = value[0].ToString() + value[0] + value[1] + value[1] + value[2] + value[2];
                    }
                    int color;
                    if (Int32.TryParse(value, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out color))
                        return new Color(color);
                }
                else if (value.StartsWith("rgb(", StringComparison.OrdinalIgnoreCase) && value.EndsWith(")", StringComparison.Ordinal))
                {
                    // Substring drops the "rgb(" prefix and the closing parenthesis. For example,
                    // "rgb(255, 0, 0)" gives the parts "255", " 0" and " 0", and the surrounding
                    // white space is accepted by TryParseByte.
                    string[] parts = value.Substring(4, value.Length - 5).Split(',');
                    byte r, g, b;
                    if (parts.Length == 3 && TryParseByte(parts[0], out r) && TryParseByte(parts[1], out g) && TryParseByte(parts[2], out b))
                        return new Color(r, g, b);
                }
                else if (value.StartsWith("rgba(", StringComparison.OrdinalIgnoreCase) && value.EndsWith(")", StringComparison.Ordinal))
                {
                    string[] parts = value.Substring(5, value.Length - 6).Split(',');
                    byte r, g, b;
                    double alpha;
                    if (parts.Length == 4 && TryParseByte(parts[0], out r) && TryParseByte(parts[1], out g) && TryParseByte(parts[2], out b) &&
                        StyleUtility.TryParseNumber(parts[3], out alpha))
                    {
                        // Alpha is clamped to the range 0 to 1 and scaled to a byte with rounding.
                        // For example, 0.5 gives (byte)128.0 = 128, 1 gives (byte)255.5 = 255, and
                        // -3 is first raised to 0.
                        if (alpha < 0)
                            alpha = 0;
                        else if (alpha > 1)
                            alpha = 1;
                        return new Color((byte)(alpha * 255 + 0.5), new Color(r, g, b));
                    }
                }
                else
                {
                    int color;
                    // Named colors are looked up before the transparent check. "transparent"
                    // becomes black with alpha 0, which border code treats as invisible.
                    if (HtmlUtility.Colors.TryGetValue(value, out color))
                    {
                        return new Color(color);
                    }
                    if (colorName.Equals("transparent", StringComparison.OrdinalIgnoreCase))
                    {
                        return new Color(0, Color.Black);
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Decides whether a margin applies to a paragraph. It is skipped only when the margin is
        /// at its default value and the paragraph sits directly in a table cell, so default margins
        /// do not add space inside cells while explicit ones still do.
        /// </summary>
        private static bool ApplyParagraphMargin(Paragraph paragraph, HtmlElementStyle style, string propertyName)
        {
            return !style.IsDefault(propertyName) || paragraph.Parent == null || paragraph.Parent.ElementType != ElementType.TableCell;
        }

        /// <summary>
        /// The body element is excluded so that upward walks in UpdateParagraphFormat stop below it
        /// and the body's style is not applied to every paragraph mark.
        /// </summary>
        private static bool IsBlockStyle(HtmlElementStyle style)
        {
            return style != null && style.Element.TagName != "body" && HtmlUtility.IsBlockElement(style.Element.TagName);
        }

        /// <summary>
        /// Copies an HTML attribute into both the computed style and the element's style attribute
        /// text, making later readers see it as a CSS property. For example, style "color:red" with
        /// dir="rtl" becomes "color:red;direction:rtl;". The attribute itself stays, so a second
        /// call appends the declaration again.
        /// </summary>
        public static void ConvertAttributeToProperty(string attributeName, string propertyName, HtmlElementStyle style)
        {
            if (style.Element.HasAttribute(attributeName))
            {
                string styles = style.Element.Style;
                if (!String.IsNullOrEmpty(styles) && styles[styles.Length - 1] != ';')
                    styles += ";";

                string value = style.Element.GetAttribute(attributeName);
                styles += propertyName + ":" + value + ";";

                style.SetValue(propertyName, value, StyleValueOptions.None);
                style.Element.SetAttribute("style", styles);
            }
        }

        /// <summary>
        /// Only the four reserved target names are supported; a named frame or window such as
        /// "main" returns false.
        /// </summary>
        public static bool IsHyperlinkTargetSupported(string target)
        {
            return target == "_blank" || target == "_parent" || target == "_self" || target == "_top";
        }

        /// <summary>
        /// Builds a one-level list style for an ol or ul element at the given nesting level. The
        /// type attribute or list-style-type picks the template, with unknown values becoming a
        /// bullet. Roman numbering is right aligned with a text position of 9, and everything else
        /// is left aligned at 18.
        /// </summary>
        public static ListStyle GetListStyle(HtmlElementStyle style, Func<string, Picture> bulletPictureCreator, int level)
        {
            ListTemplateType listType;
            var listStyle = TryGetListTemplateType(GetAttributeOrProperty("type", "list-style-type", style), out listType)
                ? new ListStyle(listType) : new ListStyle(ListTemplateType.Bullet);
            NumberStyle numberStyle = listStyle.ListLevelFormats[0].NumberStyle;
            HorizontalAlignment alignment = numberStyle == NumberStyle.UpperRoman || numberStyle == NumberStyle.LowerRoman ?
                HorizontalAlignment.Right : HorizontalAlignment.Left;
            int textPosition = (numberStyle == NumberStyle.UpperRoman || numberStyle == NumberStyle.LowerRoman) ? 9 : 18;
            // The picture callback is asked only for bullet lists and gets the list-style-image
            // text. It may return null, in which case the level formats keep their default bullet.
            Picture bulletPicture = numberStyle == NumberStyle.Bullet ? bulletPictureCreator(style["list-style-image"]) : null;

            // The level-0 format is cloned into the requested level, and each '1' in its text
            // becomes the level number plus one. For level 2, a '1' becomes '3', so the number
            // refers to that level.
            var levelFormat = listStyle.lvl[0].Clone();
            levelFormat.LvlText = levelFormat.LvlText.Replace("1", (level + 1).ToString(CultureInfo.InvariantCulture));
            listStyle.lvl[level] = levelFormat;

            // Every level format gets the same number style, alignment and text position, so
            // nested levels look like the first one.
            foreach (var lvlFormat in listStyle.ListLevelFormats)
            {
                lvlFormat.NumberStyle = numberStyle;
                lvlFormat.Alignment = alignment;
                lvlFormat.TextPosition = textPosition;
                if (bulletPicture != null)
                {
                    lvlFormat.BulletPicture = bulletPicture;
                }
            }

            return listStyle;
        }

        /// <summary>
        /// Writes character formatting from one style. Font size, family and color come first, then
        /// vertical-align, text-decoration and the top border from the style's own pairs. A
        /// background color may come from this or an enclosing inline element. With
        /// includeInheritable, case, italic, bold, hidden, letter spacing and direction follow.
        /// includeUndefinedProperties lets default values overwrite the format as well.
        /// </summary>
        public static void UpdateCharacterFormat(CharacterFormat format, HtmlElementStyle style, bool includeInheritable, bool includeUndefinedProperties)
        {
            BorderStyle? borderStyle = null;
            var borderColor = Color.Empty;
            double position = 0;
            double borderWidth = 0;

            UpdateFontFormat(format, style, includeInheritable, includeUndefinedProperties);

            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    case "vertical-align":
                        // sub and super become flags, and any other value is tried as a length.
                        // Keywords such as middle end with nothing set.
                        if (pair.Value == "sub")
                        {
                            format.Subscript = true;
                            continue;
                        }
                        if (pair.Value == "super")
                        {
                            format.Superscript = true;
                            continue;
                        }
                        if (TryGetCharacterPosition(pair.Value, style, out position))
                        {
                            format.Position = position;
                            continue;
                        }
                        break;
                    // line-through becomes a double strikethrough when text-decoration-style is
                    // double, and a single one otherwise.
                    case "text-decoration-line":
                        if (pair.Value == "line-through")
                        {
                            if (style["text-decoration-style"] == "double")
                            {
                                format.DoubleStrikethrough = true;
                                continue;
                            }
                            format.Strikethrough = true;
                            continue;
                        }
                        UnderlineType underlineType;
                        Color underlineColor;
                        // An underline needs both a recognised text-decoration-style and a
                        // readable text-decoration-color. If either fails, no underline is set at
                        // all.
                        if (pair.Value == "underline" && TryGetUnderlineType(style["text-decoration-style"], out underlineType) &&
                            TryGetColor(style["text-decoration-color"], style, out underlineColor))
                        {
                            format.UnderlineStyle = underlineType;
                            format.UnderlineColor = underlineColor;
                            continue;
                        }
                        break;
                    // Only the top border is read. It stands for the whole character border, which
                    // is applied at the end only to inline elements.
                    case "border-top-style":
                        borderStyle = GetBorderStyle(pair.Value);
                        continue;
                    case "border-top-width":
                        TryGetBorderWidth(pair.Value, style, out borderWidth);
                        continue;
                    case "border-top-color":
                        TryGetColor(pair.Value, style, out borderColor);
                        continue;
                }
            }

            // Walks up through the inline chain and takes the first readable, non-empty background
            // color. For example, text in <b> inside a span with a yellow background gets the
            // span's yellow. A color the document can use as a highlight becomes the highlight,
            // and any other becomes shading. The walk stops at the first non-inline style.
            var parentStyle = style;
            bool inlineStyle = parentStyle["display"].StartsWith("inline", StringComparison.OrdinalIgnoreCase);
            while (inlineStyle)
            {
                Color color;
                if (TryGetColor(parentStyle["background-color"], parentStyle, out color) && color != Color.Empty)
                {
                    if (CharacterFormat.IsHighlightColorSupported(color))
                        format.HighlightColor = color;
                    else
                        format.BackgroundColor = color;
                    break;
                }
                parentStyle = parentStyle.ParentStyle;
                inlineStyle = parentStyle["display"].StartsWith("inline", StringComparison.OrdinalIgnoreCase);
            }

            // Each flag below follows one rule. A non-default value always writes. A default value
            // writes only when includeUndefinedProperties is set or the property is declared on
            // this style, and only if it differs from the format, so inherited defaults do not
            // overwrite formatting set earlier.
            if (includeInheritable)
            {
                bool value = style["text-transform"] == "uppercase";
                if (!style.IsDefault("text-transform") || (includeUndefinedProperties || style.IsDefined("text-transform")) && format.AllCaps != value)
                    format.AllCaps = value;

                value = style["font-variant"] == "small-caps";
                if (!style.IsDefault("font-variant") || (includeUndefinedProperties || style.IsDefined("font-variant")) && format.SmallCaps != value)
                    format.SmallCaps = value;

                value = style["font-style"] == "italic";
                if (!style.IsDefault("font-style") || (includeUndefinedProperties || style.IsDefined("font-style")) && format.Italic != value)
                    format.Italic = value;

                value = IsBold(style["font-weight"]);
                if (!style.IsDefault("font-weight") || (includeUndefinedProperties || style.IsDefined("font-weight")) && format.Bold != value)
                    format.Bold = value;

                // Text is hidden when visibility is anything but visible, such as hidden or
                // collapse, or when display is none.
                value = style["visibility"] != "visible" || style["display"] == "none";
                if (!style.IsDefault("visibility") || (includeUndefinedProperties || style.IsDefined("visibility")) && format.Hidden != value)
                    format.Hidden = value;

                // Letter spacing is written only when non-default and readable. Unlike the flags
                // above, a default value never resets it.
                if (!style.IsDefault("letter-spacing") && TryGetLetterSpacing(style["letter-spacing"], style, out position))
                    format.Spacing = position;

                // Direction only switches right-to-left on; it is never turned off here, so an rtl
                // ancestor processed earlier is kept.
                if (IsRightToLeft(style) && !format.RightToLeft)
                    format.RightToLeft = true;
            }

            // this was a block style made inline
            if (style["display"].StartsWith("inline", StringComparison.OrdinalIgnoreCase) && borderStyle.HasValue && borderWidth > 0)
                format.Border = new SingleBorder(borderStyle.Value, borderColor, borderWidth);
        }

        /// <summary>
        /// Writes paragraph formatting from one style. A heading style, borders and padding come
        /// first, then margins, breaks and background, then alignment, line height, indent and
        /// direction. Last, the enclosing block styles are applied to the paragraph mark.
        /// includeDefaultProperties resets the spacing and lets default-valued properties write
        /// too.
        /// </summary>
        public static void UpdateParagraphFormat(Paragraph paragraph, HtmlElementStyle style, BitArray handledHeadingStyles, bool includeDefaultProperties)
        {
            double size = 0;
            var format = paragraph.ParagraphFormat;
            bool inlineStyle = style["display"].StartsWith("inline", StringComparison.OrdinalIgnoreCase);
            // Resetting to 0 first means the margins below replace the spacing rather than add to
            // it.
            if (includeDefaultProperties) // reset values if true
            {
                format.SpaceBefore = 0;
                format.SpaceAfter = 0;
            }

            // The spacing before margins are applied is kept to decide whether a non-positive
            // margin must clear it. For example, an earlier SpaceBefore of 6 with margin-top:0 is
            // cleared to 0, while an earlier 0 is left alone.
            double spaceBefore = format.SpaceBefore;
            double spaceAfter = format.SpaceAfter;

            // The heading style is set before direct formatting, so the properties below override
            // it on this paragraph.
            CheckForHeadlineStyles(paragraph, style, handledHeadingStyles);

            if (style.Element.TagName == "td" || style.Element.TagName == "th")
            {
                // remove borders, table cell styles are used instead
                format.Borders.ClearBorders();
            }
            else if (!inlineStyle)
            {
                // The list holds only this paragraph, and top and bottom padding apply to it
                // directly, since it is both first and last.
                ApplyBordersAndPadding(new List<Block>(1) { paragraph }, style, true);
            }

            foreach (var pair in style)
            {
                // Without includeDefaultProperties, a property at its default value is skipped, so
                // browser defaults do not add margins or breaks.
                if (!includeDefaultProperties && style.IsDefault(pair.Key))
                    continue;

                switch (pair.Key)
                {
                    // Inline elements get their background as a character highlight or shading in
                    // UpdateCharacterFormat, so it is not spread over the whole paragraph here.
                    case "background-color":
                        if (inlineStyle)
                            continue;

                        Color color;
                        if (!TryGetColor(pair.Value, style, out color))
                            continue;

                        format.BackgroundColor = color;
                        continue;
                    // auto turns on automatic spacing. A positive margin adds to the spacing, so
                    // margins from nested calls accumulate. A zero or negative one clears the
                    // spacing, but only if it was positive before this loop. Margins that fail to
                    // parse, or that the cell rule in ApplyParagraphMargin blocks, are ignored.
                    case "margin-top":
                        if (pair.Value == "auto")
                        {
                            format.SpaceBeforeAuto = true;
                            continue;
                        }
                        if (!TryGetSize(pair.Value, style, out size) || !ApplyParagraphMargin(paragraph, style, pair.Key))
                            continue;

                        if (size > 0)
                        {
                            format.SpaceBefore += size;
                            continue;
                        }
                        if (spaceBefore <= 0)
                            continue;

                        format.SpaceBefore = 0;
                        continue;
                    case "margin-bottom":
                        if (pair.Value == "auto")
                        {
                            format.SpaceAfterAuto = true;
                            continue;
                        }
                        if (!TryGetSize(pair.Value, style, out size) || !ApplyParagraphMargin(paragraph, style, pair.Key))
                            continue;

                        if (size > 0)
                        {
                            format.SpaceAfter += size;
                            continue;
                        }
                        if (spaceAfter <= 0)
                            continue;

                        format.SpaceAfter = 0;
                        continue;
                    // Horizontal margins add to the indentation, negative values included, so
                    // nested elements with left margins of 10 and 20 end at 30 more than before.
                    case "margin-right":
                        if (!TryGetSize(pair.Value, style, out size))
                            continue;

                        format.RightIndentation += size;
                        continue;
                    case "margin-left":
                        if (!TryGetSize(pair.Value, style, out size))
                            continue;

                        format.LeftIndentationInternal += size;
                        continue;
                    // Only levels 1 to 9 are accepted and cast directly to the enum; 0, 10 or text
                    // leave the outline level unchanged.
                    case "mso-outline-level":
                        int level;
                        if (!StyleUtility.TryParseNumber(pair.Value, out level) || level < 1 || level > 9)
                            continue;

                        format.OutlineLevel = (OutlineLevel)level;
                        continue;
                    // Only always and page start a new page; auto, avoid and other values are
                    // ignored.
                    case "page-break-before":
                    case "break-before":
                        if (pair.Value != "always" && pair.Value != "page")
                            continue;

                        format.PageBreakBefore = true;
                        continue;
                    // avoid and avoid-page keep the paragraph with the next one, and auto
                    // explicitly turns that off. Other values, such as always, change nothing.
                    case "page-break-after":
                    case "break-after":
                        if (pair.Value == "avoid" || pair.Value == "avoid-page")
                        {
                            format.KeepWithNext = true;
                            continue;
                        }
                        if (pair.Value != "auto")
                            continue;

                        format.KeepWithNext = false;
                        continue;
                    case "page-break-inside":
                    case "break-inside":
                        if (pair.Value == "avoid" || pair.Value == "avoid-page")
                            format.KeepLinesTogether = true;
                        continue;
                }
            }

            // Alignment comes from the align attribute or text-align, as GetAttributeOrProperty
            // chooses, and only when one of them is defined here, so inherited alignment is not
            // rewritten.
            HorizontalAlignment alignment;
            if (style.IsDefined("align", "text-align") && TryGetHorizontalAlignment(
                GetAttributeOrProperty("align", "text-align", style), style, out alignment))
            {
                format.Alignment = alignment;
            }

            double value;
            LineSpacingRule rule;
            if (style.IsDefined("line-height") && TryGetLineHeight(style["line-height"], out value, out rule))
            {
                format.LineSpacing = value;
                format.LineSpacingRule = rule;
            }

            // The indent is stored with its sign flipped. For example, text-indent "20pt" sets the
            // special indentation to -20.
            if (style.IsDefined("text-indent") && TryGetSize(style["text-indent"], style, out value))
            {
                format.SpecialIndentationInternal = -value;
            }

            // mso-pagination may hold several words, so a contained "lines-together" is enough.
            if (DocumentCssProperties.GetValue("mso-pagination", style).IndexOf("lines-together", StringComparison.Ordinal) >= 0)
            {
                format.KeepLinesTogether = true;
            }

            // A span also takes the direction of its parent. When the paragraph first turns
            // right-to-left and has an explicit alignment, Left and Right are swapped to keep the
            // same visual side; Center and Justify stay.
            if (!format.RightToLeft && (IsRightToLeft(style) || style.Element.TagName == "span" && IsRightToLeft(style.ParentStyle)))
            {
                format.RightToLeft = true;
                if (format.Data.Alignment != null)
                {
                    if (format.Alignment == HorizontalAlignment.Left)
                    {
                        format.Alignment = HorizontalAlignment.Right;
                    }
                    else if (format.Alignment == HorizontalAlignment.Right)
                    {
                        format.Alignment = HorizontalAlignment.Left;
                    }
                }
            }

            // Moves to the nearest block style at or above this one, body excluded. When none
            // exists, the method ends here and the paragraph mark gets no block formatting.
            while (!IsBlockStyle(style))
            {
                if (style == null)
                    return;
                style = style.ParentStyle;
            }

            // Collects the unbroken run of block styles up to the body and reverses it so the
            // outermost is applied first. For div > p the order is div, then p. Only the last and
            // innermost style passes includeInheritable, so inheritable properties come from the
            // nearest block.
            var styles = new List<HtmlElementStyle>();
            while (IsBlockStyle(style))
            {
                styles.Add(style);
                style = style.ParentStyle;
            }
            styles.Reverse();

            for (int i = 0; i < styles.Count; i++)
            {
                var currentStyle = styles[i];
                UpdateCharacterFormat(paragraph.CharacterFormatForParagraphMark, currentStyle, i == styles.Count - 1, includeDefaultProperties);
            }
        }

        /// <summary>
        /// Turns a paragraph into a list item using the list format and start value from the reader
        /// context. It then shifts the indentation for the number and removes the spacing between
        /// adjacent items of the same list.
        /// </summary>
        public static void UpdateListFormat(Paragraph paragraph, HtmlElementStyle style, HtmlReaderContext context)
        {
            double indentation = paragraph.ParagraphFormat.LeftIndentationInternal;
            double specialIndentation = paragraph.ParagraphFormat.SpecialIndentationInternal;

            paragraph.ListFormat = context.ListFormat.Clone();
            paragraph.ListFormat.ListLevelFormat.StartAt = context.ListStartAt;

            // With no prior indentation, the special indentation becomes 18 and the left
            // indentation 6. list-style-position inside adds 12 more, making the left indentation
            // 18.
            paragraph.ParagraphFormat.SpecialIndentationInternal = 18 + specialIndentation;
            paragraph.ParagraphFormat.LeftIndentationInternal = indentation - specialIndentation + 6;
            if (style["list-style-position"] == "inside")
                paragraph.ParagraphFormat.LeftIndentationInternal += 12;

            int index;
            // A paragraph outside any collection, or first in it, has no preceding item, so its
            // spacing is left alone.
            if (paragraph.ParentCollection == null || (index = paragraph.ParentCollection.IndexOf(paragraph)) == 0)
                return;

            var previous = paragraph.ParentCollection[index - 1] as Paragraph;
            // Spacing is kept when the previous block is not a list paragraph, or when it has a
            // different list style at the same level. Items of one list, and items at another
            // nesting level, are joined.
            if (previous == null || !previous.ListFormat.IsList || previous.ListFormat.Style != paragraph.ListFormat.Style
                && previous.ListFormat.ListLevelNumber == paragraph.ListFormat.ListLevelNumber)
            {
                return;
            }

            paragraph.ParagraphFormat.SpaceBefore = 0;

            // The previous paragraph's own format data shows whether SpaceAfter was set explicitly
            // on it. An explicit value is kept; otherwise it is zeroed so the items sit together.
            var format = ((IFlyweightProvider<ParagraphFormatData>)previous).Item;
            if (format == null || !format.SpaceAfter.HasValue)
                previous.ParagraphFormat.SpaceAfter = 0;
        }

        /// <summary>
        /// Writes the CSS style to the Table.
        /// </summary>
        public static void UpdateTableFormat(TableFormat format, HtmlElementStyle style)
        {
            // Border sides start unset (null), so a side without any border-style stays untouched
            // unless the border attribute or CSS sets it.
            BorderStyle? borderTopStyle = null;
            BorderStyle? borderRightStyle = null;
            BorderStyle? borderBottomStyle = null;
            BorderStyle? borderLeftStyle = null;
            var borderTopColor = Color.Empty;
            var borderRightColor = Color.Empty;
            var borderBottomColor = Color.Empty;
            var borderLeftColor = Color.Empty;
            var backgroundColor = Color.Empty;
            double size = 0;
            double borderTopSize = 0;
            double borderRightSize = 0;
            double borderBottomSize = 0;
            double borderLeftSize = 0;
            double borderAttribute = 0;

            // A positive border attribute applies the grid table style and gives all four sides a
            // Single gray border with the attribute number as width. Later border-* properties in
            // the loop can still override each side.
            if ((borderAttribute = style.Element.GetAttributeOrDefault("border", (double)0)) > 0)
            {
                format.SetTableGridStyle();
                borderTopSize = borderAttribute;
                borderRightSize = borderAttribute;
                borderBottomSize = borderAttribute;
                borderLeftSize = borderAttribute;
                borderTopStyle = BorderStyle.Single;
                borderRightStyle = BorderStyle.Single;
                borderBottomStyle = BorderStyle.Single;
                borderLeftStyle = BorderStyle.Single;
                borderTopColor = Color.Gray;
                borderRightColor = Color.Gray;
                borderBottomColor = Color.Gray;
                borderLeftColor = Color.Gray;
            }

            // The table's background comes from bgcolor or background-color; the cell formatting
            // copies it to cells later.
            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style), style, out backgroundColor))
            {
                format.BackgroundColor = backgroundColor;
            }

            TableWidth tableWidth;
            if (TryGetTableWidth(GetAttributeOrProperty("width", "width", style), style, out tableWidth))
            {
                format.PreferredWidth = tableWidth;
            }

            // The align attribute wins over text-align and sets isAlignmentSet. That flag blocks
            // auto margins from changing alignment and makes the table float left or right at the
            // end. justify is rejected in both places, since a table cannot be justified.
            bool isAlignmentSet = false;
            HorizontalAlignment alignment;
            if (TryGetHorizontalAlignment(style.Element.GetAttributeOrDefault("align", String.Empty), style, out alignment) &&
                alignment != HorizontalAlignment.Justify)
            {
                format.Alignment = alignment;
                isAlignmentSet = true;
            }
            else if (TryGetHorizontalAlignment(style["text-align"], style, out alignment) && alignment != HorizontalAlignment.Justify)
            {
                format.Alignment = alignment;
            }

            // The cellpadding attribute is read as pixels and applied equally to all four sides of
            // every cell by default.
            if (TryParsePixels(style.Element.GetAttributeOrDefault("cellpadding", (string)null), out size))
                format.DefaultCellPadding = new Padding(size);

            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    case "border-top-color":
                        TryGetColor(pair.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(pair.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(pair.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(pair.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        borderTopStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(pair.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(pair.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(pair.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(pair.Value, style, out borderLeftSize);
                        break;
                    // A float of left or right aligns the table; together with the IsDefined check
                    // at the end, it also makes the table float.
                    case "float":
                        if (TryGetHorizontalAlignment(pair.Value, style, out alignment))
                            format.Alignment = alignment;
                        break;
                    // margin-left auto centres the table when margin-right is also auto, and
                    // otherwise pushes it right. A numeric margin left-aligns the table with that
                    // indent, unless an align attribute already gave a side. For example,
                    // margin-left:20pt gives Left with an indent of 20.
                    case "margin-left":
                        if (!isAlignmentSet && pair.Value == "auto")
                        {
                            format.Alignment = style["margin-right"] == "auto" ? HorizontalAlignment.Center : HorizontalAlignment.Right;
                        }
                        else if ((!isAlignmentSet || format.Alignment == HorizontalAlignment.Center) && TryGetSize(pair.Value, style, out size))
                        {
                            format.Alignment = HorizontalAlignment.Left;
                            format.IndentFromLeft = size;
                        }
                        break;
                    // margin-right auto alone keeps the table on the left; both margins auto give
                    // Center, whichever pair is seen first.
                    case "margin-right":
                        if (!isAlignmentSet && pair.Value == "auto")
                        {
                            format.Alignment = style["margin-left"] == "auto" ? HorizontalAlignment.Center : HorizontalAlignment.Left;
                        }
                        break;
                    // A fixed layout turns off automatic resizing so the column widths from the
                    // HTML are kept.
                    case "table-layout":
                        if (pair.Value == "fixed")
                        {
                            format.AutomaticallyResizeToFitContents = false;
                        }
                        break;
                }
            }

            // Spacing applies only when border-collapse is not collapse, since collapsed cells
            // share borders without any gap.
            double spacing;
            if (style["border-collapse"] != "collapse" && TryGetBorderSpacing(GetAttributeOrProperty("cellspacing", "border-spacing", style), style, out spacing))
                format.DefaultCellSpacing = spacing;

            if (IsRightToLeft(style) && !format.RightToLeft)
                format.RightToLeft = true;

            // When no side has a known style, all table borders are removed, so a table without
            // border="..." or border-*-style has no borders. The sides are passed bottom, top,
            // left, right, as UpdateMultipleBorders expects.
            if (borderTopStyle != null || borderRightStyle != null || borderBottomStyle != null || borderLeftStyle != null)
            {
                UpdateMultipleBorders(format.Borders, borderBottomStyle, borderTopStyle, borderLeftStyle, borderRightStyle, borderBottomColor, borderTopColor,
                    borderLeftColor, borderRightColor, borderBottomSize, borderTopSize, borderLeftSize, borderRightSize, borderAttribute);
            }
            else
            {
                format.Borders.SetBorders(MultipleBorderTypes.All, SingleBorder.None);
            }

            // Floating is set only for left or right alignment from the align attribute or float.
            // A centred table, or one aligned only by margins or text-align, stays in line with
            // the text.
            if (isAlignmentSet || style.IsDefined("float"))
            {
                if (format.Alignment == HorizontalAlignment.Left)
                {
                    format.Positioning.HorizontalPosition = new HorizontalPosition(HorizontalPositionType.Left, HorizontalPositionAnchor.Margin);
                    format.Positioning.VerticalPosition = new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph);
                }
                else if (format.Alignment == HorizontalAlignment.Right)
                {
                    format.Positioning.HorizontalPosition = new HorizontalPosition(HorizontalPositionType.Right, HorizontalPositionAnchor.Margin);
                    format.Positioning.VerticalPosition = new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph);
                }
            }
        }

        /// <summary>
        /// Writes the CSS style to the TableRow.
        /// </summary>
        public static void UpdateTableRowFormat(TableRowFormat format, HtmlElementStyle style)
        {
            // align and valign on the row are turned into CSS properties, so later reads of
            // text-align and vertical-align on the row see them.
            ConvertAttributeToProperty("align", "text-align", style);
            ConvertAttributeToProperty("valign", "vertical-align", style);

            bool trHidden = false;
            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    // display:none hides the row and is remembered, so the ancestor and visibility
                    // checks below cannot unhide it.
                    case "display":
                        if (pair.Value == "none")
                        {
                            format.Hidden = true;
                            trHidden = true;
                        }
                        continue;
                    // The height is a minimum, so content can still make the row taller. A bare
                    // number fails here, since unitless values are not allowed.
                    case "height":
                        double height;
                        if (!TryGetSize(pair.Value, style, out height))
                            continue;

                        format.Height = new TableRowHeight(height, TableRowHeightRule.AtLeast);
                        continue;
                    case "page-break-inside":
                    case "break-inside":
                        if (pair.Value == "avoid" || pair.Value == "avoid-page")
                            format.AllowBreakAcrossPages = false;
                        continue;
                }
            }

            // A row is also hidden when its parent or grandparent style has display:none, as when
            // a hidden tbody or table contains it. Otherwise visibility decides, written when
            // non-default or when it differs from the current value.
            if (!trHidden)
            {
                if (style.ParentStyle["display"] == "none" || style.ParentStyle.ParentStyle["display"] == "none")
                {
                    format.Hidden = true;
                }
                else
                {
                    bool value = style["visibility"] != "visible";
                    if (!style.IsDefault("visibility") || format.Hidden != value)
                        format.Hidden = value;
                }
            }
        }

        /// <summary>
        /// Writes the CSS style to the TableCell.
        /// </summary>
        public static void UpdateTableCellFormat(Table table, TableCellFormat format, HtmlElementStyle style)
        {
            // Writes cell formatting. The background is taken in order from the table's format,
            // the style two levels up, the row and the cell, so the nearest level wins. It also
            // sets the height of the last row, width, vertical alignment, borders, padding and
            // text direction.
            BorderStyle? borderTopStyle = null;
            BorderStyle? borderRightStyle = null;
            BorderStyle? borderBottomStyle = null;
            BorderStyle? borderLeftStyle = null;
            var borderTopColor = Color.Empty;
            var borderRightColor = Color.Empty;
            var borderBottomColor = Color.Empty;
            var borderLeftColor = Color.Empty;
            var backgroundColor = Color.Empty;
            double height = 0;
            double borderTopSize = 0;
            double borderRightSize = 0;
            double borderBottomSize = 0;
            double borderLeftSize = 0;
            double paddingTop = 0;
            double paddingRight = 0;
            double paddingBottom = 0;
            double paddingLeft = 0;

            if (!table.TableFormat.BackgroundColor.IsEmpty)
            { //if the input has no color the table-color is used
                format.BackgroundColor = table.TableFormat.BackgroundColor;
            }

            //color in table
            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style.ParentStyle.ParentStyle), style, out backgroundColor))
            {
                format.BackgroundColor = backgroundColor;
            }

            //color in row
            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style.ParentStyle), style, out backgroundColor))
            {
                format.BackgroundColor = backgroundColor;
            }

            // A height attribute may be a bare number of pixels, so unitless values are allowed.
            // The cell is assumed to be in the last row added, whose height rises to the tallest
            // cell as a minimum. For example, cells of 20 and 30 points leave the row at least 30.
            if (TryGetSize(GetAttributeOrProperty("height", "height", style), style, out height, true))
            {
                var rowFormat = table.Rows.Last().RowFormat;
                if (height > rowFormat.Height.Value)
                    rowFormat.Height = new TableRowHeight(height, TableRowHeightRule.AtLeast);
            }

            //color in cell
            if (TryGetColor(GetAttributeOrProperty("bgcolor", "background-color", style), style, out backgroundColor))
            {
                format.BackgroundColor = backgroundColor;
            }
            
            TableWidth tableWidth;
            if (TryGetTableWidth(GetAttributeOrProperty("width", "width", style), style, out tableWidth))
            {
                format.PreferredWidth = tableWidth;
            }

            VerticalAlignment alignment;
            // valign is read through GetAttributeOrProperty before the conversion below, so the
            // attribute counts even without CSS.
            if (TryGetTableCellVerticalAlignment(GetAttributeOrProperty("valign", "vertical-align", style), out alignment))
            {
                format.VerticalAlignment = alignment;
            }

            // Converting align and valign afterwards makes them visible as CSS properties to
            // anything that reads the cell's style later, including its paragraphs.
            ConvertAttributeToProperty("align", "text-align", style);
            ConvertAttributeToProperty("valign", "vertical-align", style);
            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    case "border-top-color":
                        TryGetColor(pair.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(pair.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(pair.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(pair.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        borderTopStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(pair.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(pair.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(pair.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(pair.Value, style, out borderLeftSize);
                        break;
                    // A padding that fails to parse keeps the previous value, which starts at 0.
                    case "padding-top":
                        if (!TryGetSize(pair.Value, style, out height))
                            break;
                        paddingTop = height;
                        break;
                    case "padding-right":
                        if (!TryGetSize(pair.Value, style, out height))
                            break;
                        paddingRight = height;
                        break;
                    case "padding-bottom":
                        if (!TryGetSize(pair.Value, style, out height))
                            break;
                        paddingBottom = height;
                        break;
                    case "padding-left":
                        if (!TryGetSize(pair.Value, style, out height))
                            break;
                        paddingLeft = height;
                        break;
                    // Only the vertical writing modes change direction here, both to TopToBottom;
                    // horizontal-tb leaves any direction from mso-rotate in place.
                    case "mso-rotate":
                        format.TextDirection = GetTableCellTextDirection(pair.Value);
                        break;
                    case "writing-mode":
                        if (pair.Value == "vertical-lr" || pair.Value == "vertical-rl")
                        {
                            format.TextDirection = TableCellTextDirection.TopToBottom;
                        }
                        break;
                }
            }

            // A cell with its own border style updates its borders. Otherwise, when the style
            // three levels up, which holds the table's declarations, has no border-* style, width
            // or color, the cell borders are removed. If the table declares any, the cell keeps
            // the borders it already has.
            if (borderTopStyle != null || borderRightStyle != null || borderBottomStyle != null || borderLeftStyle != null)
            {
                UpdateMultipleBorders(format.Borders, borderBottomStyle, borderTopStyle, borderLeftStyle, borderRightStyle, borderBottomColor, borderTopColor,
                    borderLeftColor, borderRightColor, borderBottomSize, borderTopSize, borderLeftSize, borderRightSize, 0);
            }
            else if (!AreBordersDefined(style.ParentStyle.ParentStyle.ParentStyle))
            {
                format.Borders.SetBorders(MultipleBorderTypes.All, SingleBorder.None);
            }

            // The Padding constructor takes left, top, right, bottom in that order. The padding is
            // written only when it differs from Padding.None, so cells without padding keep the
            // table's default padding.
            var padding = new Padding(paddingLeft, paddingTop, paddingRight, paddingBottom);
            if (padding != Padding.None)
            {
                format.Padding = padding;
            }
        }

        /// <summary>
        /// Writes the CSS style to a horizontal line (hr).
        /// </summary>
        public static void UpdateHorizontalRuleStyle(Drawing.Shape shape, HtmlElementStyle style)
        {
            // Writes the style of an hr to its shape. The size attribute is taken as pixels, less
            // 2, so size="4" gives a height of 2 pixels in points. Without the attribute the CSS
            // height is used, and only a positive result changes the shape.
            double size;

            if (style.Element.HasAttribute("size"))
            {
                size = LengthUnitConverter.Convert(style.Element.GetAttributeOrDefault("size", (double)0) - 2, LengthUnit.Pixel, LengthUnit.Point);
            }
            else
            {
                TryGetSize(style["height"], style, out size);
            }
            if (size > 0)
                shape.Layout.Size = shape.Layout.Size.SetHeight(size);

            Color color;
            bool colorSet = false;
            bool sizeSet = false;

            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    // A background color fills both the shape and its outline, so the rule appears
                    // as one solid color.
                    case "background-color":
                        if (TryGetColor(pair.Value, style, out color) && color != Color.Empty)
                        {
                            shape.Fill = new SolidColorBrush { Color = color };
                            shape.Outline.Fill = new SolidColorBrush { Color = color };
                        }
                        break;
                    // The first readable border color of any side sets the outline color, and
                    // later sides are ignored; widths below follow the same first-wins rule.
                    case "border-top-color":
                    case "border-right-color":
                    case "border-bottom-color":
                    case "border-left-color":
                        if (!colorSet && TryGetColor(pair.Value, style, out color))
                        {
                            colorSet = true;
                            shape.Outline.Fill = new SolidColorBrush { Color = color };
                        }
                        break;
                    case "border-top-width":
                    case "border-right-width":
                    case "border-bottom-width":
                    case "border-left-width":
                        if (!sizeSet && TryGetBorderWidth(pair.Value, style, out size))
                        {
                            sizeSet = true;
                            shape.Outline.Width = size;
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Builds a picture from image data and applies size, alignment, alt text, fill and
        /// outline. Width can be a percentage of the parent width from GetParentWidth; height
        /// cannot, since no parent size is passed for it. A zero in either size gives a
        /// default-sized picture. Both sizes positive are used as they are. Otherwise the natural
        /// size is loaded and scaled by whichever size is known.
        /// </summary>
        public static Picture CreateImage(PictureData data, DocumentModel document, HtmlElementStyle style, Element parent, PageSetup pageSetup)
        {
            double parentWidth = GetParentWidth(parent, pageSetup);

            double width;
            // A failed parse is stored as NaN. Every comparison with NaN is false, so neither the
            // zero branch nor the positive branch below takes it.
            if (!TryGetSize(GetAttributeOrProperty("width", "width", style), style, out width, true, parentWidth))
                width = Double.NaN;

            double height;
            if (!TryGetSize(GetAttributeOrProperty("height", "height", style), style, out height, true))
                height = Double.NaN;

            Picture picture;

            if (width == 0 || height == 0)
            {
                picture = new Picture(document, data, default(Size));
            }
            else if (width > 0 && height > 0)
            {
                picture = new Picture(document, data, new Size(width, height));
            }
            else
            {
                // Here at most one size is positive. The picture is loaded at its natural size and
                // scaled to the given width or height, and with neither given it keeps the natural
                // size.
                picture = new Picture(document, data.Stream);
                if (width > 0)
                    picture.Layout.Size = picture.Layout.Size.ScaleWidth(width);
                if (height > 0)
                    picture.Layout.Size = picture.Layout.Size.ScaleHeight(height);
            }

            // The min and max limits are applied only when a size is known; an empty size is left
            // as it is.
            if (!picture.Layout.Size.IsEmpty)
            {
                ScaleImageSize(picture.Layout, style, parent, pageSetup);
            }

            HorizontalAlignment alignment;
            // The align attribute or the float property can float the picture left or right of the
            // margin, keeping its size. center or other values leave it inline.
            if (TryGetHorizontalAlignment(GetAttributeOrProperty("align", "float", style), style, out alignment))
            {
                if (alignment == HorizontalAlignment.Left)
                {
                    picture.Layout = Layout.Floating(new HorizontalPosition(HorizontalPositionType.Left, HorizontalPositionAnchor.Margin),
                        new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph), picture.Layout.Size);
                }
                else if (alignment == HorizontalAlignment.Right)
                {
                    picture.Layout = Layout.Floating(new HorizontalPosition(HorizontalPositionType.Right, HorizontalPositionAnchor.Margin),
                        new VerticalPosition(VerticalPositionType.Absolute, VerticalPositionAnchor.Paragraph), picture.Layout.Size);
                }
            }

            picture.Metadata.Description = style.Element.GetAttributeOrDefault("alt", (string)null);
            UpdateFillAndOutline(picture, style);
            return picture;
        }

        /// <summary>
        /// Estimates the width available to content inside parent. It walks from parent upward,
        /// subtracting paragraph indentation and cell padding, multiplying by percentage widths,
        /// and stopping at the first cell or table with a fixed point width. Example: a paragraph
        /// in a 50% cell with 5-point side padding inside a 400-point table gives 400 × 0.5 − 10 =
        /// 190.
        /// </summary>
        private static double GetParentWidth(Element parent, PageSetup pageSetup)
        {
            double result = 0;
            double subtract = 0;
            double factor = 1;

            var elements = new[] { parent }.Concat(parent.GetParentElements());
            foreach (Element element in elements)
            {
                Paragraph paragraph = element as Paragraph;
                if (paragraph != null)
                {
                    subtract += paragraph.ParagraphFormat.LeftIndentation;
                    subtract += paragraph.ParagraphFormat.RightIndentation;
                    continue;
                }
                TableCell tableCell = element as TableCell;
                if (tableCell != null)
                {
                    subtract += tableCell.CellFormat.Padding.Left;
                    subtract += tableCell.CellFormat.Padding.Right;
                    var width = tableCell.CellFormat.PreferredWidth;
                    if (width.Unit == TableWidthUnit.Point)
                    {
                        result = width.Value;
                        break;
                    }
                    if (width.Unit == TableWidthUnit.Percentage)
                    {
                        factor *= width.Value / 100;
                    }
                    continue;
                }
                Table table = element as Table;
                if (table != null)
                {
                    var width = table.TableFormat.PreferredWidth;
                    if (width.Unit == TableWidthUnit.Point)
                    {
                        result = width.Value;
                        break;
                    }
                    if (width.Unit == TableWidthUnit.Percentage)
                    {
                        factor *= width.Value / 100;
                    }
                    continue;
                }
            }
            // With no fixed width found, the page width minus the left and right margins is the
            // base.
            if (result == 0)
            {
                result = pageSetup.PageWidth - pageSetup.PageMargins.Left - pageSetup.PageMargins.Right;
            }
            double value = result * factor - subtract; // Subtract paddings and indentations

            // A non-positive result becomes NaN, which makes percentage sizes fail rather than
            // resolve to zero or negative lengths.
            return value > 0 ? value : Double.NaN;
        }

        /// <summary>
        /// Applies background color and the top border to the picture. The outline width defaults
        /// to 1, so a border style without a width still draws a 1-point outline. The outline is
        /// set only for a visible style with positive width.
        /// </summary>
        private static void UpdateFillAndOutline(Picture picture, HtmlElementStyle style)
        {
            var borderStyle = BorderStyle.None;
            double borderSize = 1;
            var borderColor = Color.Empty;

            foreach (var pair in style)
            {
                Color color;
                switch (pair.Key)
                {
                    case "background-color":
                        if (!TryGetColor(pair.Value, style, out color))
                            break;

                        picture.Fill.SetSolid(color);
                        break;
                    case "border-top-style":
                        borderStyle = GetBorderStyle(pair.Value) ?? BorderStyle.None;
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(pair.Value, style, out borderSize);
                        break;
                    case "border-top-color":
                        TryGetColor(pair.Value, style, out borderColor);
                        break;
                }
            }

            if (borderStyle != BorderStyle.None && borderSize > 0)
            {
                picture.Outline.Width = borderSize;

                // If no border color defined, just use text color
                if (borderColor.IsEmpty)
                {
                    // When no border color is given, the CSS text color is used, as browsers do
                    // for borders. If that cannot be read either, the color stays empty.
                    TryGetColor(style["color"], style, out borderColor);
                }

                picture.Outline.Fill.SetSolid(borderColor);
            }
        }

        /// <summary>
        /// Clamps a picture's size between min and max width and height. Percent widths use the
        /// parent width; heights get no parent size. Absent limits become MinValue or MaxValue. The
        /// first two steps use ScaleWidth and ScaleHeight and the last two use SetWidth, so the
        /// width always ends at least min, and at most max when min ≤ max.
        /// </summary>
        private static void ScaleImageSize(Layout layout, HtmlElementStyle style, Element parent, PageSetup pageSetup)
        {
            var parentWidth = GetParentWidth(parent, pageSetup);

            double max;
            // An empty string is passed when the property is absent, so TryGetSize fails and the
            // sentinel below takes over.
            if (!TryGetSize(style.Contains("max-width") ? style["max-width"] : String.Empty,
                style, out max, true, parentWidth))
            {
                max = Double.MaxValue;
            }

            double maxHeight;
            if (!TryGetSize(style.Contains("max-height") ? style["max-height"] : String.Empty,
                style, out maxHeight, true))
            {
                maxHeight = Double.MaxValue;
            }

            double min;
            if (!TryGetSize(style.Contains("min-width") ? style["min-width"] : String.Empty,
                style, out min, true, parentWidth))
            {
                min = Double.MinValue;
            }

            double minHeight;
            if (!TryGetSize(style.Contains("min-height") ? style["min-height"] : String.Empty,
                style, out minHeight, true))
            {
                minHeight = Double.MinValue;
            }

            layout.Size = layout.Size.ScaleWidth(Math.Max(min, Math.Min(max, layout.Size.Width)));
            layout.Size = layout.Size.ScaleHeight(Math.Max(minHeight, Math.Min(maxHeight, layout.Size.Height)));
            // The height clamp can change the width again through scaling, so the width is clamped
            // once more on its own to keep it within its limits.
            layout.Size = layout.Size.SetWidth(Math.Min(max, layout.Size.Width));
            layout.Size = layout.Size.SetWidth(Math.Max(min, layout.Size.Width));
        }

        /// <summary>
        /// Gets border data for a section.
        /// </summary>
        /// <returns>True = the section has borders. False = no borders, or borders are empty.</returns>
        private static bool UpdateSectionBorders(Section section, HtmlElementStyle style)
        {
            // Sides start unset so that UpdateMultipleBorders leaves undeclared sides of the page
            // borders untouched.
            BorderStyle? borderTopStyle = null;
            BorderStyle? borderRightStyle = null;
            BorderStyle? borderBottomStyle = null;
            BorderStyle? borderLeftStyle = null;
            var borderTopColor = Color.Empty;
            var borderRightColor = Color.Empty;
            var borderBottomColor = Color.Empty;
            var borderLeftColor = Color.Empty;
            double borderTopSize = 0;
            double borderRightSize = 0;
            double borderBottomSize = 0;
            double borderLeftSize = 0;
            double paddingTop = 0;
            double paddingRight = 0;
            double paddingBottom = 0;
            double paddingLeft = 0;

            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    case "border-top-color":
                        TryGetColor(pair.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(pair.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(pair.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(pair.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        borderTopStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(pair.Value);
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(pair.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(pair.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(pair.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(pair.Value, style, out borderLeftSize);
                        break;
                    case "padding-top":
                        TryGetSize(pair.Value, style, out paddingTop);
                        break;
                    case "padding-bottom":
                        TryGetSize(pair.Value, style, out paddingBottom);
                        break;
                    case "padding-right":
                        TryGetSize(pair.Value, style, out paddingRight);
                        break;
                    case "padding-left":
                        TryGetSize(pair.Value, style, out paddingLeft);
                        break;
                }
            }

            // The border attribute argument is 0, so no inside lines are drawn on page borders.
            UpdateMultipleBorders(section.PageSetup.PageBorders, borderBottomStyle, borderTopStyle,
                borderLeftStyle, borderRightStyle, borderBottomColor, borderTopColor, borderLeftColor,
                borderRightColor, borderBottomSize, borderTopSize, borderLeftSize, borderRightSize, 0);

            // The result is true when any side has a real style with a positive width. Padding is
            // then turned into border space on the sides that have a visible border.
            if ((borderTopStyle ?? BorderStyle.None) != BorderStyle.None && borderTopSize > 0 || (borderRightStyle ?? BorderStyle.None) != BorderStyle.None && borderRightSize > 0 ||
                (borderBottomStyle ?? BorderStyle.None) != BorderStyle.None && borderBottomSize > 0 || (borderLeftStyle ?? BorderStyle.None) != BorderStyle.None && borderLeftSize > 0)
            {
                if (paddingBottom > 0)
                    TryUpdateBorderSpace(section.PageSetup.PageBorders, SingleBorderType.Bottom, (int)paddingBottom);
                if (paddingTop > 0)
                    TryUpdateBorderSpace(section.PageSetup.PageBorders, SingleBorderType.Top, (int)paddingTop);
                if (paddingLeft > 0)
                    TryUpdateBorderSpace(section.PageSetup.PageBorders, SingleBorderType.Left, (int)paddingLeft);
                if (paddingRight > 0)
                    TryUpdateBorderSpace(section.PageSetup.PageBorders, SingleBorderType.Right, (int)paddingRight);
                return true;
            }
            return false;
        }

        public static void UpdateSectionFormat(Section section, HtmlElementStyle bodyStyle)
        {
            // Get the Page CSS rule (where page format data is stored)
            string pageColor = null;
            var rule = (CssRule)bodyStyle.Element.Document.Context.Rules.LastOrDefault(r => r.RuleType == CssRuleType.Declaration && r.Selector.ToString() == "@page");
            var pageFormatData = bodyStyle;
            if (rule != null)
            {
                pageFormatData = new HtmlElementStyle(bodyStyle.Element.Document.Html);
                foreach (CssProperty cssProperty in rule.Properties)
                {
                    StyleContext.ReadProperty(cssProperty, pageFormatData, false);
                }
            }

            double size = 0;
            bool isPaperTypeSet = false;

            foreach (var pair in pageFormatData)
            {
                switch (pair.Key)
                {
                    case "size-orientation":
                        Orientation orientation;
                        if (!TryGetPageOrientation(pair.Value, out orientation))
                            break;

                        section.PageSetup.Orientation = orientation;
                        break;
                    case "size-width":
                        // Once a named paper type has been applied, size-width and size-height are
                        // ignored. This holds only for pairs that come after the paper type in the
                        // enumeration.
                        if (isPaperTypeSet || !TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageWidth = size;
                        break;
                    case "size-height":
                        if (isPaperTypeSet || !TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageHeight = size;
                        break;
                    case "size-paper-type":
                        if (!TryGetPaperType(pair.Value, section.PageSetup))
                            break;

                        isPaperTypeSet = true;
                        break;
                    case "margin-top":
                        if (!TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageMargins.Top = size;
                        break;
                    case "margin-right":
                        if (!TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageMargins.Right = size;
                        break;
                    case "margin-bottom":
                        if (!TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageMargins.Bottom = size;
                        break;
                    case "margin-left":
                        if (!TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageMargins.Left = size;
                        break;
                    case "mso-header-margin":
                        if (!TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageMargins.Header = size;
                        break;
                    case "mso-footer-margin":
                        if (!TryGetSize(pair.Value, pageFormatData, out size))
                            break;

                        section.PageSetup.PageMargins.Footer = size;
                        break;
                    case "background-color":
                        // The page color from @page is only noted here; it is parsed after the
                        // loop so that body's bgcolor can serve as a fallback.
                        pageColor = pair.Value;
                        break;
                }
            }

            if (pageColor == null)
            {
                pageColor = GetAttributeOrProperty("bgcolor", "background-color", bodyStyle);
            }

            Color color;
            // transparent is skipped, so a transparent page keeps the page color it already has
            // instead of getting a zero-alpha one.
            if (!string.Equals("transparent", pageColor, StringComparison.OrdinalIgnoreCase)
                && TryGetColor(pageColor, pageFormatData, out color))
            {
                section.PageSetup.PageColor = color;
            }

            // Borders from @page are used when they produce visible borders. Otherwise body's
            // borders are applied. Without an @page rule both styles are the same object, and the
            // body is applied once.
            if (pageFormatData == bodyStyle || !UpdateSectionBorders(section, pageFormatData))
            {
                UpdateSectionBorders(section, bodyStyle);
            }
        }

        /// <summary>
        /// Writes font size, font name and color. For a font tag, its size, face and color
        /// attributes are used when the format has no value of its own yet. Otherwise, with
        /// includeInheritable, the CSS values are used. For example, &lt;font size="5"&gt; gives
        /// 18. Writing follows the same default rule as the flags in UpdateCharacterFormat.
        /// </summary>
        public static void UpdateFontFormat(CharacterFormat format, HtmlElementStyle style,
            bool includeInheritable = true, bool includeUndefinedProperties = false)
        {
            double size;
            string fontFamily;
            Color color;

            bool fontTag = style.Element.TagName == "font";

            if ((fontTag && format.Data.Size == null && TryGetFontTagSize(style.Element.GetAttributeOrDefault("size", string.Empty), out size))
                || includeInheritable && TryGetFontSize(style, out size))
            {
                if (!style.IsDefault("font-size") || (includeUndefinedProperties || style.IsDefined("font-size")) && format.Size != size)
                    format.Size = size;
            }

            // The face attribute falls back to font-family when absent, and the color attribute to
            // the CSS color, so a font tag without them still reads the CSS values.
            if ((fontTag && format.Data.Fonts == null && TryGetFontFamily(style.Element.GetAttributeOrDefault("face", style["font-family"]), out fontFamily))
                || includeInheritable && TryGetFontFamily(style["font-family"], out fontFamily))
            {
                if (!style.IsDefault("font-family") || (includeUndefinedProperties || style.IsDefined("font-family")) && !string.Equals(format.FontName, fontFamily, StringComparison.OrdinalIgnoreCase))
                    format.FontName = fontFamily;
            }

            if ((fontTag && format.Data.FontColor == null && TryGetColor(style.Element.GetAttributeOrDefault("color", style["color"]), style, out color))
                || includeInheritable && TryGetColor(style["color"], style, out color))
            {
                if (!style.IsDefault("color") || (includeUndefinedProperties || style.IsDefined("color")) && format.FontColor != color)
                    format.FontColor = color;
            }
        }

        #endregion

        #region Inline handling

        /// <summary>
        /// A text node made only of white space counts as empty, and any element is not empty.
        /// Every other node type, such as a comment, counts as empty.
        /// </summary>
        public static bool IsEmptyNode(HtmlNode node)
        {
            switch (node.NodeType)
            {
                case HtmlNodeType.Text:
                    return HtmlUtility.IsWhitespaceText(((HtmlText)node).Text);
                case HtmlNodeType.Element:
                    return false;
            }
            return true;
        }

        /// <summary>
        /// An element with no node collection, or whose nodes are all empty by IsEmptyNode, is
        /// empty. An empty collection also counts, since All is true for no items.
        /// </summary>
        public static bool IsEmptyElement(HtmlElement element)
        {
            var nodes = element.Nodes;
            return nodes == null || nodes.All(n => IsEmptyNode(n));
        }

        /// <summary>
        /// Detects a paragraph whose only content is one non-breaking space, either directly or
        /// inside a single child element with no further elements. For example,
        /// &lt;p&gt;&amp;nbsp;&lt;/p&gt; and &lt;p&gt;&lt;span&gt;&amp;nbsp;&lt;/span&gt;&lt;/p&gt;
        /// match, but &lt;p&gt;&lt;b&gt;&lt;i&gt;&amp;nbsp;&lt;/i&gt;&lt;/b&gt;&lt;/p&gt; does not.
        /// </summary>
        public static bool IsEmptyParagraph(HtmlElement paragraph)
        {
            if (paragraph.InnerText.Trim(' ') != "\u00A0")
                return false;

            var paragraphElements = paragraph.Nodes.GetElements().ToList();
            if (paragraphElements.Count > 1)
                return false;

            if (paragraphElements.Count == 0)
                return true;

            return paragraphElements[0].InnerText.Trim(' ') == "\u00A0" &&
                   paragraphElements[0].Nodes.GetElements().Count() == 0;
        }

        /// <summary>
        /// Hides a list of inlines in place. Runs, special characters and fields are hidden,
        /// hyperlinks are handled through their display inlines, bookmarks stay, and shapes and
        /// pictures are removed from the list. Any other inline type throws NotSupportedException.
        /// </summary>
        public static void HideInlines(IList<Inline> inlines)
        {
            for (int i = 0; i < inlines.Count; i++)
            {
                var inline = inlines[i];
                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        ((Run)inline).CharacterFormat.Hidden = true;
                        break;
                    case ElementType.SpecialCharacter:
                        ((SpecialCharacter)inline).CharacterFormat.Hidden = true;
                        break;
                    case ElementType.Field:
                        ((Field)inline).CharacterFormat.Hidden = true;
                        break;
                    case ElementType.BookmarkStart:
                    case ElementType.BookmarkEnd:
                        break;
                    case ElementType.Hyperlink:
                        HideInlines(((Hyperlink)inline).DisplayInlines);
                        break;
                    case ElementType.Shape:
                    case ElementType.Picture:
                        inlines.RemoveAt(i);
                        // Stepping the index back after removal makes the loop visit the item that
                        // moved into the freed position.
                        i--;
                        break;
                    default:
                        throw new NotSupportedException("Unsupported inline type.");
                }
            }
        }

        #endregion

        #region Block handling

        /// <summary>
        /// Applies border and padding declarations to the paragraphs in blocks; other block types
        /// are skipped. A side whose border is set takes the padding as border space. Otherwise the
        /// padding becomes spacing or indentation, truncated to whole points. Top and bottom go
        /// only to the first and last paragraph, unless applyTopAndBottomToAll is set.
        /// </summary>
        public static void ApplyBordersAndPadding(IEnumerable<Block> blocks, HtmlElementStyle style, bool applyTopAndBottomToAll = false)
        {
            BorderStyle borderTopStyle = BorderStyle.None;
            BorderStyle borderRightStyle = BorderStyle.None;
            BorderStyle borderBottomStyle = BorderStyle.None;
            BorderStyle borderLeftStyle = BorderStyle.None;
            Color borderTopColor = Color.Empty;
            Color borderRightColor = Color.Empty;
            Color borderBottomColor = Color.Empty;
            Color borderLeftColor = Color.Empty;
            double borderTopSize = 0;
            double borderRightSize = 0;
            double borderBottomSize = 0;
            double borderLeftSize = 0;
            double paddingTop = 0;
            double paddingRight = 0;
            double paddingBottom = 0;
            double paddingLeft = 0;

            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    case "border-top-color":
                        TryGetColor(pair.Value, style, out borderTopColor);
                        break;
                    case "border-right-color":
                        TryGetColor(pair.Value, style, out borderRightColor);
                        break;
                    case "border-bottom-color":
                        TryGetColor(pair.Value, style, out borderBottomColor);
                        break;
                    case "border-left-color":
                        TryGetColor(pair.Value, style, out borderLeftColor);
                        break;
                    case "border-top-style":
                        // An unknown style is treated as None here, unlike in the table code,
                        // since every side then goes through TrySetUndefinedBorder.
                        borderTopStyle = GetBorderStyle(pair.Value) ?? BorderStyle.None;
                        break;
                    case "border-right-style":
                        borderRightStyle = GetBorderStyle(pair.Value) ?? BorderStyle.None;
                        break;
                    case "border-bottom-style":
                        borderBottomStyle = GetBorderStyle(pair.Value) ?? BorderStyle.None;
                        break;
                    case "border-left-style":
                        borderLeftStyle = GetBorderStyle(pair.Value) ?? BorderStyle.None;
                        break;
                    case "border-top-width":
                        TryGetBorderWidth(pair.Value, style, out borderTopSize);
                        break;
                    case "border-right-width":
                        TryGetBorderWidth(pair.Value, style, out borderRightSize);
                        break;
                    case "border-bottom-width":
                        TryGetBorderWidth(pair.Value, style, out borderBottomSize);
                        break;
                    case "border-left-width":
                        TryGetBorderWidth(pair.Value, style, out borderLeftSize);
                        break;
                    case "padding-top":
                        TryGetSize(pair.Value, style, out paddingTop);
                        break;
                    case "padding-bottom":
                        TryGetSize(pair.Value, style, out paddingBottom);
                        break;
                    case "padding-right":
                        TryGetSize(pair.Value, style, out paddingRight);
                        break;
                    case "padding-left":
                        TryGetSize(pair.Value, style, out paddingLeft);
                        break;
                }
            }

            foreach (var block in blocks)
            {
                var paragraph = block as Paragraph;
                if (paragraph == null)
                    continue;

                if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Top, borderTopStyle, borderTopColor, borderTopSize, paddingTop))
                {
                    // For example, padding-top:10pt with no top border adds 10 to the first
                    // paragraph's SpaceBefore, so the content keeps the same distance from the
                    // top.
                    if (applyTopAndBottomToAll || paragraph == blocks.First())
                        paragraph.ParagraphFormat.SpaceBefore += (int)paddingTop;
                }

                if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Bottom, borderBottomStyle, borderBottomColor, borderBottomSize, paddingBottom))
                {
                    if (applyTopAndBottomToAll || paragraph == blocks.Last())
                        paragraph.ParagraphFormat.SpaceAfter += (int)paddingBottom;
                }

                if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Left, borderLeftStyle, borderLeftColor, borderLeftSize, paddingLeft))
                {
                    paragraph.ParagraphFormat.LeftIndentation += (int)paddingLeft;
                }

                if (!TrySetUndefinedBorder(paragraph.ParagraphFormat.Borders, SingleBorderType.Right, borderRightStyle, borderRightColor, borderRightSize, paddingRight))
                {
                    paragraph.ParagraphFormat.RightIndentation += (int)paddingRight;
                }
            }
        }

        /// <summary>
        /// Sets a border only when the requested one is visible and the paragraph has no visible
        /// border on that side yet, so a border from an inner element wins over an outer one. A
        /// false result means the padding is turned into spacing instead, which also happens when a
        /// visible border is already there.
        /// </summary>
        private static bool TrySetUndefinedBorder(MultipleBorders borders, SingleBorderType type, BorderStyle style, Color color, double width, double space)
        {
            var existingBorder = borders.GetBorder(type);
            if (style != BorderStyle.None && width > 0)
            {
                if (existingBorder == null || existingBorder.Value.Style == BorderStyle.None || existingBorder.Value.Width == 0)
                {
                    borders.SetBorder(type, new SingleBorder(style, color, width, (int)space));
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Applies a container element's style to the blocks it produced, from index to the end of
        /// the list. Top margin and page-break-before affect the first block, bottom margin and
        /// break-after the last, and the rest affect every block in range. Borders and padding are
        /// applied at the end.
        /// </summary>
        public static void ApplyBlockStyle(IList<Block> blocks, int index, HtmlElementStyle style,
            bool applyPadding = false, bool isList = false, bool isListInsideList = false)
        {
            if (style == null || blocks == null || blocks.Count <= index)
                return;

            double size = 0;
            var paragraph = blocks[index] as Paragraph;
            var lastParagraph = blocks[blocks.Count - 1] as Paragraph;

            foreach (var pair in style)
            {
                switch (pair.Key)
                {
                    case "display":
                        if (pair.Value != "none")
                            continue;

                        // display:none hides each paragraph mark and its inlines, and each row of
                        // a table, so the content stays in the document but does not show.
                        for (int i = index; i < blocks.Count; i++)
                        {
                            switch (blocks[i].ElementType)
                            {
                                case ElementType.Paragraph:
                                    var htmlParagraph = ((Paragraph)blocks[i]);
                                    htmlParagraph.CharacterFormatForParagraphMark.Hidden = true;
                                    HideInlines(htmlParagraph.Inlines);
                                    break;
                                case ElementType.Table:
                                    foreach (var row in ((Table)blocks[i]).Rows)
                                    {
                                        row.RowFormat.Hidden = true;
                                    }
                                    break;
                            }
                        }
                        continue;
                    case "background-color":
                        Color color;
                        if (!TryGetColor(pair.Value, style, out color))
                            continue;

                        // The color fills only blocks that have no background yet, so a background
                        // set by an inner element is kept.
                        for (int i = index; i < blocks.Count; i++)
                        {
                            switch (blocks[i].ElementType)
                            {
                                case ElementType.Paragraph:
                                    var format = ((Paragraph)blocks[i]).ParagraphFormat;
                                    var bgr = format.BackgroundColor;
                                    if (bgr.IsEmpty)
                                        format.BackgroundColor = color;
                                    break;
                                case ElementType.Table:
                                    var format2 = ((Table)blocks[i]).TableFormat;
                                    var bgr2 = format2.BackgroundColor;
                                    if (bgr2.IsEmpty)
                                        format2.BackgroundColor = color;
                                    break;
                            }
                        }
                        continue;
                    case "margin-top":
                        if (paragraph == null)
                            continue;

                        if (pair.Value == "auto")
                        {
                            paragraph.ParagraphFormat.SpaceBeforeAuto = true;
                            continue;
                        }

                        // Unlike UpdateParagraphFormat, zero and negative margins are ignored
                        // here, so a container cannot remove spacing set on its first paragraph.
                        if (!TryGetSize(pair.Value, style, out size) || size <= 0 || !ApplyParagraphMargin(paragraph, style, pair.Key))
                            continue;

                        // Lists do not add margins. A list inside a list replaces the spacing, or
                        // zeroes it when the margin is only the default, while an outer list keeps
                        // the larger of the current spacing and its margin.
                        if (isList)
                        {
                            if (isListInsideList)
                            {
                                paragraph.ParagraphFormat.SpaceBefore = style.IsDefault("margin-top") ? 0 : size;
                                continue;
                            }
                            paragraph.ParagraphFormat.SpaceBefore = Math.Max(paragraph.ParagraphFormat.SpaceBefore, size);
                            continue;
                        }
                        paragraph.ParagraphFormat.SpaceBefore += size;
                        continue;
                    case "margin-bottom":
                        if (lastParagraph == null)
                            continue;

                        if (pair.Value == "auto")
                        {
                            lastParagraph.ParagraphFormat.SpaceAfterAuto = true;
                            continue;
                        }

                        if (!TryGetSize(pair.Value, style, out size) || size <= 0 || !ApplyParagraphMargin(lastParagraph, style, pair.Key))
                            continue;

                        if (isList)
                        {
                            if (isListInsideList)
                            {
                                lastParagraph.ParagraphFormat.SpaceAfter = style.IsDefault("margin-bottom") ? 0 : size;
                                continue;
                            }
                            lastParagraph.ParagraphFormat.SpaceAfter = Math.Max(lastParagraph.ParagraphFormat.SpaceAfter, size);
                            continue;
                        }
                        lastParagraph.ParagraphFormat.SpaceAfter += size;
                        continue;
                    case "margin-right":
                        if (!TryGetSize(pair.Value, style, out size))
                            continue;

                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Paragraph)
                                ((Paragraph)blocks[i]).ParagraphFormat.RightIndentation += size;
                        }
                        continue;
                    case "margin-left":
                        if (!TryGetSize(pair.Value, style, out size))
                            continue;

                        for (int i = index; i < blocks.Count; i++)
                        {
                            switch (blocks[i].ElementType)
                            {
                                case ElementType.Paragraph:
                                    ((Paragraph)blocks[i]).ParagraphFormat.LeftIndentationInternal += size;
                                    break;
                                case ElementType.Table:
                                    ((Table)blocks[i]).TableFormat.IndentFromLeft += size;
                                    break;
                            }
                        }
                        continue;
                    case "mso-outline-level":
                        int level;
                        if (!StyleUtility.TryParseNumber(pair.Value, out level) || level < 1 || level > 9)
                            continue;

                        var outlineLevel = (OutlineLevel)level;
                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Paragraph)
                                ((Paragraph)blocks[i]).ParagraphFormat.OutlineLevel = outlineLevel;
                        }
                        continue;
                    // padding-left indents tables only when applyPadding is set; paragraph padding
                    // is handled by ApplyBordersAndPadding below.
                    case "padding-left":
                        if (!applyPadding || !TryGetSize(pair.Value, style, out size))
                            continue;

                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Table)
                                ((Table)blocks[i]).TableFormat.IndentFromLeft += size;
                        }
                        continue;
                    case "page-break-before":
                    case "break-before":
                        if (paragraph == null || pair.Value != "always" && pair.Value != "page")
                            continue;

                        paragraph.ParagraphFormat.PageBreakBefore = true;
                        continue;
                    case "page-break-after":
                    case "break-after":
                        // Only avoid and avoid-page keep the last paragraph with the next block;
                        // always is not turned into a break here.
                        if (lastParagraph == null || pair.Value != "avoid" && pair.Value != "avoid-page")
                            continue;

                        lastParagraph.ParagraphFormat.KeepWithNext = true;
                        continue;
                    case "page-break-inside":
                    case "break-inside":
                        if (pair.Value != "avoid" && pair.Value != "avoid-page")
                            continue;

                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Paragraph)
                                ((Paragraph)blocks[i]).ParagraphFormat.KeepLinesTogether = true;
                        }
                        continue;
                    case "mso-pagination":
                        // Here the value must equal lines-together exactly, while
                        // UpdateParagraphFormat accepts it anywhere in the text.
                        if (pair.Value != "lines-together")
                            continue;

                        for (int i = index; i < blocks.Count; i++)
                        {
                            if (blocks[i].ElementType == ElementType.Paragraph)
                                ((Paragraph)blocks[i]).ParagraphFormat.KeepLinesTogether = true;
                        }
                        continue;
                }
            }
            ApplyBordersAndPadding(blocks.Skip(index), style);
        }

        #endregion

        #region Inline handling

        /// <summary>
        /// Yields, lazily, the character formats inside an inline. Runs and special characters give
        /// their own format, and hyperlinks are searched through their display inlines. Fields,
        /// pictures and other types yield nothing, so container styles do not reach them.
        /// </summary>
        private static IEnumerable<CharacterFormat> GetCharacterFormats(Inline inline)
        {
            switch (inline.ElementType)
            {
                case ElementType.Hyperlink:
                    foreach (var inlineInner in ((Hyperlink)inline).DisplayInlines)
                    {
                        foreach (var format in GetCharacterFormats(inlineInner))
                        {
                            yield return format;
                        }
                    }
                    break;
                case ElementType.Run:
                    yield return ((Run)inline).CharacterFormat;
                    break;
                case ElementType.SpecialCharacter:
                    yield return ((SpecialCharacter)inline).CharacterFormat;
                    break;
            }
        }

        /// <summary>
        /// When a cell in a table gets his own style and has no borders, the table and rows cannot have any borders.
        /// </summary>
        private static bool AreBordersDefined(HtmlElementStyle style)
        {
            // Any border-* property ending in -style, -width or -color counts, compared without
            // case, whatever its value. A null style has none.
            if (style != null)
            {
                foreach (var pair in style)
                {
                    if (!pair.Key.StartsWith("border-", StringComparison.OrdinalIgnoreCase))
                        continue;

                    if (pair.Key.EndsWith("-style", StringComparison.OrdinalIgnoreCase) || pair.Key.EndsWith("-width", StringComparison.OrdinalIgnoreCase)
                        || pair.Key.EndsWith("-color", StringComparison.OrdinalIgnoreCase))
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Applies a container's character styling to the inlines it produced, from index onward.
        /// Each property is written only to formats with no value of their own, so formatting set
        /// by an inner element wins. The exceptions are vertical-align baseline and text-decoration
        /// none, which clear sub/superscript and underline or strike on every format.
        /// </summary>
        public static void ApplyInlineStyle(IList<Inline> inlines, int index, HtmlElementStyle style)
        {
            if (style == null || inlines == null || inlines.Count <= index)
                return;

            foreach (var pair in style)
            {
                Color color;
                switch (pair.Key)
                {
                    case "display":
                        if (pair.Value != "none")
                            continue;

                        for (int i = index; i < inlines.Count; i++)
                        {
                            foreach (var format in GetCharacterFormats(inlines[i]))
                            {
                                if (format.Data.Hidden == null)
                                    format.Hidden = true;
                            }
                        }
                        continue;
                    // Only the shorthand background is read here, not background-color, and only
                    // when its whole value reads as a color.
                    case "background":
                        if (!TryGetColor(pair.Value, style, out color))
                            continue;

                        for (int i = index; i < inlines.Count; i++)
                        {
                            foreach (var format in GetCharacterFormats(inlines[i]))
                            {
                                if (CharacterFormat.IsHighlightColorSupported(color))
                                {
                                    if (format.Data.HighlightColor == null)
                                        format.HighlightColor = color;
                                }
                                else
                                {
                                    if (format.Data.Shading == null)
                                        format.BackgroundColor = color;
                                }
                            }
                        }
                        continue;
                    case "vertical-align":
                        if (pair.Value == "sub")
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.Subscript == null)
                                        format.Subscript = true;
                                }
                            }
                            continue;
                        }
                        if (pair.Value == "super")
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.Superscript == null)
                                        format.Superscript = true;
                                }
                            }
                            continue;
                        }

                        double position;
                        if (TryGetCharacterPosition(pair.Value, style, out position))
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.Position == null)
                                        format.Position = position;
                                }
                            }
                            continue;
                        }
                        // baseline is tested only after the length parse fails, since it is a
                        // keyword; it removes sub and superscript set by inner elements.
                        if (pair.Value == "baseline")
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Subscript || format.Superscript)
                                    {
                                        format.Subscript = false;
                                        format.Superscript = false;
                                    }
                                }
                            }
                            continue;
                        }
                        break;
                    case "text-decoration-line":
                        if (pair.Value == "line-through")
                        {
                            if (style["text-decoration-style"] == "double")
                            {
                                for (int i = index; i < inlines.Count; i++)
                                {
                                    foreach (var format in GetCharacterFormats(inlines[i]))
                                    {
                                        if (format.Data.DoubleStrikethrough == null)
                                            format.DoubleStrikethrough = true;
                                    }
                                }
                                continue;
                            }

                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.Strikethrough == null)
                                        format.Strikethrough = true;
                                }
                            }
                            continue;
                        }
                        UnderlineType underlineType;
                        if (pair.Value == "underline" && TryGetUnderlineType(style["text-decoration-style"], out underlineType)
                            && TryGetColor(style["text-decoration-color"], style, out color))
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.Data.UnderlineStyle == null)
                                    {
                                        format.UnderlineStyle = underlineType;
                                        format.UnderlineColor = color;
                                    }
                                }
                            }
                        }
                        else if (pair.Value == "none")
                        {
                            for (int i = index; i < inlines.Count; i++)
                            {
                                foreach (var format in GetCharacterFormats(inlines[i]))
                                {
                                    if (format.UnderlineStyle != UnderlineType.None || format.Strikethrough || format.DoubleStrikethrough)
                                    {
                                        format.UnderlineStyle = UnderlineType.None;
                                        format.Strikethrough = false;
                                        format.DoubleStrikethrough = false;
                                    }
                                }
                            }
                        }
                        break;
                }
            }

            // A font tag's size, face and color attributes are applied with includeInheritable
            // off, so only the attributes are used and only where a format has no value yet.
            if (style.Element.TagName == "font")
            {
                for (int i = index; i < inlines.Count; i++)
                {
                    foreach (var format in GetCharacterFormats(inlines[i]))
                    {
                        UpdateFontFormat(format, style, includeInheritable: false, includeUndefinedProperties: true);
                    }
                }
            }
        }

        /// <summary>
        /// Apply the Texttransform css to the content.
        /// </summary>
        public static void ApplyTextTransform(Run run, string textTransform)
        {
            switch (textTransform)
            {
                case "lowercase":
                    run.Text = run.Text.ToLowerInvariant();
                    return;
                case "capitalize":
                    bool isPreviousWhitespace = false;
                    var chars = run.Text.ToCharArray();
                    for (int i = 0; i < chars.Length; i++)
                    {
                        var character = chars[i];
                        // isPreviousWhitespace is true while inside a word. White space ends the
                        // word, and the next letter or digit then starts a new one and is
                        // upper-cased.
                        if (isPreviousWhitespace && char.IsWhiteSpace(character))
                        {
                            isPreviousWhitespace = false;
                            continue;
                        }
                        if (isPreviousWhitespace || !char.IsLetterOrDigit(character))
                            continue;

                        chars[i] = char.ToUpperInvariant(character);
                        isPreviousWhitespace = true;
                    }
                    run.Text = new string(chars);
                    return;
            }
        }

        #endregion

        /// <summary>
        /// Copies the dir attribute into the direction property on this style and every ancestor up
        /// to the root, so direction checks at any level see it.
        /// </summary>
        public static void CheckWritingDirection(HtmlElementStyle style)
        {
            // If 'dir' html attribute exists change it to the 'direction' css property
            do
            {
                ConvertAttributeToProperty("dir", "direction", style);
                var parent = style.ParentStyle;
                style = parent;
            } while (style != null);
        }
        
        #region Form handling

        /// <summary>
        /// Uses the placeholder attribute, or ten en-space characters so that an empty field still
        /// takes visible room.
        /// </summary>
        public static string GetFieldDefaultValue(HtmlElementStyle style)
        {
            return style.Element.GetAttributeOrDefault("placeholder", "\u2002\u2002\u2002\u2002\u2002\u2002\u2002\u2002\u2002\u2002");
        }

        /// <summary>
        /// Creates a check box field for type checkbox, and a text field for the text-like types
        /// listed, compared without case. Other types, such as radio, button or a missing type,
        /// return false with null. The types accepted here are the same ones UpdateInputField
        /// handles, so a field made here does not reach its exception.
        /// </summary>
        public static bool TryCreateFormField(DocumentModel document, HtmlElementStyle style, out Field field)
        {
            switch (style.Element.GetAttributeOrDefault("type", string.Empty).ToLowerInvariant())
            {
                case "checkbox":
                    field = new Field(document, FieldType.FormCheckBox);
                    return true;
                case "text":
                case "date":
                case "datetime-local":
                case "email":
                case "hidden":
                case "month":
                case "number":
                case "password":
                case "range":
                case "tel":
                case "time":
                    field = new Field(document, FieldType.FormText, (string)null, GetFieldDefaultValue(style));
                    return true;
            }

            field = null;
            return false;
        }

        /// <summary>
        /// Presence of the checked attribute decides, whatever its value, so checked="false" still
        /// checks the box.
        /// </summary>
        private static void UpdateCheckBoxField(Field field, HtmlElementStyle style)
        {
            ((FormCheckBoxData)field.FormData).Value = style.Element.HasAttribute("checked");
        }

        /// <summary>
        /// Number fields show thousands separators and two decimals. The value attribute is parsed
        /// in the invariant culture, so "1234.5" is stored as 1234.5 and shows as 1,234.50; a value
        /// that does not parse leaves the field without a value.
        /// </summary>
        private static void UpdateNumberField(Field field, HtmlElementStyle style)
        {
            var data = (FormTextData)field.FormData;
            data.TextType = FormTextType.Number;
            data.ValueFormat = "#,##0.00";
            data.DefaultValue = style.Element.GetAttributeOrDefault("placeholder", (string)null);

            double value;
            if (Double.TryParse(style.Element.GetAttributeOrDefault("value", (string)null), NumberStyles.Any, CultureInfo.InvariantCulture, out value))
            {
                data.Value = value;
            }
        }

        /// <summary>
        /// parseFormat reads the HTML value attribute, and valueFormat is how the field shows it.
        /// Values are read as local time unless isUtc is set. A value that does not match the
        /// format exactly is left unset.
        /// </summary>
        private static void UpdateDateField(Field field, HtmlElementStyle style, string parseFormat, string valueFormat, bool isUtc)
        {
            var data = (FormTextData)field.FormData;
            data.TextType = FormTextType.Date;
            data.ValueFormat = valueFormat;
            data.DefaultValue = style.Element.GetAttributeOrDefault("placeholder", (string)null);

            DateTime value;

            if (DateTime.TryParseExact(style.Element.GetAttributeOrDefault("value", (string)null), parseFormat,
                                       CultureInfo.InvariantCulture, isUtc ? DateTimeStyles.AssumeUniversal : DateTimeStyles.AssumeLocal, out value))
            {
                data.Value = value;
            }
        }

        private static void UpdateTextField(Field field, HtmlElementStyle style)
        {
            var data = (FormTextData)field.FormData;
            data.TextType = FormTextType.RegularText;
            data.DefaultValue = style.Element.GetAttributeOrDefault("placeholder", (string)null);

            // A textarea keeps its text as content, while input elements use the value attribute;
            // an empty or missing value leaves the field without one.
            var value = style.Element.TagName == "textarea" ? style.Element.InnerText :
                style.Element.GetAttributeOrDefault("value", (string)null);
            if (!string.IsNullOrEmpty(value))
                data.Value = value;
        }

        /// <summary>
        /// A hidden input is built as a text field, and the field's own format and every run or
        /// special character in its result are also hidden, so nothing shows in the document.
        /// </summary>
        private static void UpdateHiddenField(Field field, HtmlElementStyle style)
        {
            UpdateTextField(field, style);
            field.CharacterFormat.Hidden = true;

            foreach (var inline in field.ResultInlines)
            {
                switch (inline.ElementType)
                {
                    case ElementType.Run:
                        ((Run)inline).CharacterFormat.Hidden = true;
                        break;
                    case ElementType.SpecialCharacter:
                        ((SpecialCharacter)inline).CharacterFormat.Hidden = true;
                        break;
                }
            }
        }

        /// <summary>
        /// Chooses how to fill the field data from the input type. datetime-local values use a T
        /// between date and time, which is replaced by a space for display. number and range both
        /// become number fields. Unknown types throw NotSupportedException.
        /// </summary>
        private static void UpdateInputField(Field field, HtmlElementStyle style)
        {
            var inputType = style.Element.GetAttributeOrDefault("type", string.Empty).ToLowerInvariant();
            switch (inputType)
            {
                case "checkbox":
                    UpdateCheckBoxField(field, style);
                    break;
                case "date":
                    UpdateDateField(field, style, "yyyy-MM-dd", "yyyy-MM-dd", false);
                    break;
                case "datetime-local":
                    UpdateDateField(field, style, "yyyy-MM-ddTHH:mm", "yyyy-MM-dd HH:mm", false);
                    break;
                case "time":
                    UpdateDateField(field, style, "HH:mm", "HH:mm", false);
                    break;
                case "month":
                    UpdateDateField(field, style, "yyyy-MM", "yyyy-MM", false);
                    break;
                case "number":
                case "range":
                    UpdateNumberField(field, style);
                    break;
                case "hidden":
                    UpdateHiddenField(field, style);
                    break;
                case "email":
                case "password":
                case "tel":
                case "text":
                    UpdateTextField(field, style);
                    break;
                default:
                    throw new NotSupportedException("Input type '" + inputType + "' is not supported.");
            }
        }

        /// <summary>
        /// Fills a form field from its HTML element. Character formatting comes first and includes
        /// undefined properties. Then the data is filled by tag, for input and textarea only. A
        /// disabled attribute turns the field off, and the name attribute, or else id, names it.
        /// </summary>
        public static void UpdateFormField(Field field, HtmlElementStyle style)
        {
            UpdateCharacterFormat(field.CharacterFormat, style, true, true);

            switch (style.Element.TagName)
            {
                case "input":
                    UpdateInputField(field, style);
                    break;
                case "textarea":
                    UpdateTextField(field, style);
                    break;
            }

            if (style.Element.HasAttribute("disabled"))
                field.FormData.Enabled = false;

            field.FormData.Name = style.Element.GetAttributeOrDefault("name", (string)null);
            if (field.FormData.Name == null)
                field.FormData.Name = style.Element.GetAttributeOrDefault("id", (string)null);
        }

        /// <summary>
        /// Parses a field type name without regard to case. Enum.Parse also accepts numeric strings
        /// and comma-separated names. Any exception, such as for null or an unknown name, gives
        /// Unknown and false.
        /// </summary>
        public static bool TryGetFieldType(string value, out FieldType fieldType)
        {
            try
            {
                fieldType = (FieldType)Enum.Parse(typeof(FieldType), value, true);
                return true;
            }
            catch
            {
                fieldType = FieldType.Unknown;
                return false;
            }
        }

        #endregion

        #region HTML Div handling

        /// <summary>
        /// Sets a div group's size from its width and height. Percentages are measured against the
        /// same property on an ancestor, as TryGetLengthPropertyValue does, and a size that is not
        /// declared stays 0.
        /// </summary>
        public static void ApplyDivStyle(Drawing.Group div, HtmlElementStyle style)
        {
            double width = 0;
            double height = 0;
            if (style.Contains("width"))
            {
                TryGetLengthPropertyValue(style["width"], style, "width", out width);
            }
            if (style.Contains("height"))
            {
                TryGetLengthPropertyValue(style["height"], style, "height", out height);
            }
            div.Layout.Size = new Size(width, height);
        }

        /// <summary>
        /// Adds a background picture to a div group when the creator returns one for
        /// background-image. A picture with no layout gets an inline layout at the div's size. Size
        /// is set before position, because the position clamp uses the picture's final size.
        /// </summary>
        public static void UpdateDivBackgroundImage(Drawing.Group div, HtmlElementStyle style, Func<string, Picture> backgroundImageCreator)
        {
            var background = backgroundImageCreator(style["background-image"]);
            if (background == null)
                return;
            if (background.Layout == null)
            {
                background.Layout = Layout.Inline(div.Layout.Size);
            }

            div.Add(background);

            if (style.Contains("background-size"))
            {
                UpdateDivBackgroundSize(style, div, background);
            }

            if (style.Contains("background-position"))
            {
                UpdateDivBackgroundPosition(div, style, background);
            }
        }
        
        /// <summary>
        /// Places the background from two space-separated values; any other count leaves the
        /// picture at 0, 0. Absolute units become points. A percentage is a share of the div's
        /// width or height. For example, "50% 10pt" in a 200 × 100 div gives 100 and 10, each
        /// capped at the div size minus the picture size.
        /// </summary>
        private static void UpdateDivBackgroundPosition(Drawing.Group div, HtmlElementStyle style, Picture background)
        {
            var positions = style["background-position"].Split(' ');
            var maxWidth = div.Layout.Size.Width - background.Layout.Size.Width;
            var maxHeight = div.Layout.Size.Height - background.Layout.Size.Height;
            var position1 = 0d;
            var position2 = 0d;


            if (positions != null && positions.Length == 2)
            {
                string unit;

                if (StyleUtility.TryParseUnit(positions[0], out position1, out unit))
                {
                    LengthUnit lengthUnit;
                    if (TryGetLengthUnit(unit, out lengthUnit))
                    {
                        position1 = LengthUnitConverter.Convert(position1, lengthUnit, LengthUnit.Point);
                    }
                    else if (unit == "%")
                    {
                        // A horizontal unit that is neither absolute nor percent keeps its parsed
                        // number as points.
                        position1 = div.Layout.Size.Width * (position1 / 100);
                    }
                }
                if (StyleUtility.TryParseUnit(positions[1], out position2, out unit))
                {
                    LengthUnit lengthUnit;
                    if (TryGetLengthUnit(unit, out lengthUnit))
                    {
                        position2 = LengthUnitConverter.Convert(position2, lengthUnit, LengthUnit.Point);
                    }
                    else
                    {
                        // Any vertical unit that is not absolute is taken as a percentage of the
                        // div height.
                        position2 = div.Layout.Size.Height * (position2 / 100);
                    }
                }

            }
            background.Layout = Layout.Floating(new HorizontalPosition(Math.Min(maxWidth, position1), LengthUnit.Point, HorizontalPositionAnchor.TopLeftCorner),
                    new VerticalPosition(Math.Min(maxHeight, position2), LengthUnit.Point, VerticalPositionAnchor.TopLeftCorner), background.Layout.Size);
        }

        /// <summary>
        /// Sizes the background picture. cover stretches it to the div's exact size without keeping
        /// the ratio. contain scales a tall picture to the div width and any other to the div
        /// height. Two explicit values are read as points or percent of the div, and the result is
        /// capped at the div size. For example, "50% 80pt" in a 200 × 100 div gives 100 × 80.
        /// </summary>
        public static void UpdateDivBackgroundSize(HtmlElementStyle style, Drawing.Group div, Picture background)
        {
            switch (style["background-size"])
            {
                case "cover":
                    background.Layout.Size = div.Layout.Size;
                    break;
                case "contain":
                    if (background.Layout.Size.Width < background.Layout.Size.Height)
                    {
                        background.Layout.Size = background.Layout.Size.ScaleWidth(div.Layout.Size.Width);
                    }
                    else
                    {
                        background.Layout.Size = background.Layout.Size.ScaleHeight(div.Layout.Size.Height);

                    }
                    break;
                default:
                    var values = style["background-size"].Split(' ');
                    double width = div.Layout.Size.Width;
                    double height = div.Layout.Size.Height;
                    // When the value is not two parts, the picture keeps its size, capped at the
                    // div's width and height.
                    double newWidth = Math.Min(width, background.Layout.Size.Width);
                    double newHeight = Math.Min(height, background.Layout.Size.Height);
                    if (values != null && values.Length == 2)
                    {
                        string unit;
                        if (StyleUtility.TryParseUnit(values[0], out newWidth, out unit))
                        {
                            LengthUnit lengthUnit;
                            if (TryGetLengthUnit(unit, out lengthUnit))
                            {
                                newWidth = LengthUnitConverter.Convert(newWidth, lengthUnit, LengthUnit.Point);
                            }
                            else if (unit == "%")
                            {
                                newWidth = width * (newWidth / 100);
                            }
                        }
                        if (StyleUtility.TryParseUnit(values[1], out newHeight, out unit))
                        {
                            LengthUnit lengthUnit;
                            if (TryGetLengthUnit(unit, out lengthUnit))
                            {
                                newHeight = LengthUnitConverter.Convert(newHeight, lengthUnit, LengthUnit.Point);
                            }
                            else
                            {
                                newHeight = height * (newHeight / 100);
                            }
                        }
                    }
                    background.Layout.Size = new Size(Math.Min(width, newWidth), Math.Min(height, newHeight));
                    break;
            }
        }

        #endregion
    }
}
