/*
 * Reads ODF text style XML into the library's character formats. ReadTextProperties walks the
 * attributes of one style:text-properties element. It fills a CharacterFormatData directly where a
 * single attribute is enough, and collects the paired values (underline type and style, language
 * and country, font families) to combine after the loop. Font names go through the font faces
 * already stored in the reader context. ReadTextStyle wraps the result in an OdtTextStyle and
 * registers it in the context, by name or as the default text style.
 */
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.OpenDocument.Styles;
using RalsaLin.Office.Document.StyleImplementation;
using System;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    internal static class InlineStyleReader
    {
        /// <summary>
        /// The out value is null when fo:hyphenate is absent; otherwise it is true for any value
        /// other than "true".
        /// </summary>
        public static CharacterFormatData ReadTextProperties(OdtXmlTextReader reader, OdtReaderContext context, out bool? suppressAutoHyphens)
        {
            var result = new CharacterFormatData
            {
                Document = context.Document
            };
            suppressAutoHyphens = null;
            string fontFamily = null;
            string fontFamilyEastAsian = null;
            string fontFamilyComplexScript = null;
            string fontLanguageTag = null;
            string fontLanguageEastAsianTag = null;
            string fontLanguageComplexScriptTag = null;
            string fontCountryTag = null;
            string fontCountryEastAsianTag = null;
            string fontCountryComplexScriptTag = null;
            string underlineColor = null;
            string underlineStyle = null;
            string underlineType = null;
            // Attributes are applied in document order, so when two attributes set the same thing,
            // such as fo:color and style:use-window-font-color, or fo:font-family and
            // style:font-name, the later one wins.
            foreach (var textProperty in reader.GetAttributes())
            {
                switch (textProperty.Key)
                {
                    // fo namespace
                    case "fo:background-color":
                        {
                            var color = textProperty.Value.ToColor();
                            if (color == null)
                            {
                                continue;
                            }
                            // Background color is merged into any shading already present instead
                            // of replacing it; an unparseable color leaves shading untouched.
                            result.Shading = result.Shading?.SetColor(color.Value) ?? new ShadingData(null, null, color.Value);
                            continue;
                        }
                    case "fo:color":
                        result.FontColor = textProperty.Value.ToColor();
                        continue;
                    case "fo:country":
                        fontCountryTag = textProperty.Value;
                        continue;
                    case "fo:font-family":
                        fontFamily = textProperty.Value.ToFontName();
                        continue;
                    case "fo:language":
                        fontLanguageTag = textProperty.Value;
                        continue;
                    case "fo:font-size":
                        result.Size = textProperty.Value.ToPoint();
                        continue;
                    case "fo:font-style":
                        result.Italic = textProperty.Value == "italic";
                        continue;
                    case "fo:text-transform":
                        result.AllCaps = textProperty.Value == "uppercase";
                        continue;
                    case "fo:font-variant":
                        result.SmallCaps = textProperty.Value == "small-caps";
                        continue;
                    case "fo:font-weight":
                        result.Bold = textProperty.Value == "bold";
                        continue;
                    case "fo:hyphenate":
                        suppressAutoHyphens = textProperty.Value != "true";
                        continue;
                    case "fo:letter-spacing":
                        result.Spacing = textProperty.Value.ToPoint();
                        continue;
                    // style namespace
                    case "style:country-asian":
                        fontCountryEastAsianTag = textProperty.Value;
                        continue;
                    case "style:language-asian":
                        fontLanguageEastAsianTag = textProperty.Value;
                        continue;
                    case "style:country-complex":
                        fontCountryComplexScriptTag = textProperty.Value;
                        continue;
                    case "style:language-complex":
                        fontLanguageComplexScriptTag = textProperty.Value;
                        continue;
                    case "style:font-family-asian":
                        fontFamilyEastAsian = textProperty.Value.ToFontName();
                        continue;
                    case "style:font-family-complex":
                        fontFamilyComplexScript = textProperty.Value.ToFontName();
                        continue;
                    case "style:font-name":
                        // Font names refer to font faces declared earlier and held in the context;
                        // an unknown name is ignored rather than used as a family name.
                        if (!context.FontFaces.TryGetValue(textProperty.Value, out OdtStyleFontFace styleFontFace))
                        {
                            continue;
                        }
                        fontFamily = styleFontFace.FontFamily;
                        continue;
                    case "style:font-name-asian":
                        if (!context.FontFaces.TryGetValue(textProperty.Value, out styleFontFace))
                        {
                            continue;
                        }
                        fontFamilyEastAsian = styleFontFace.FontFamily;
                        continue;
                    case "style:font-name-complex":
                        if (!context.FontFaces.TryGetValue(textProperty.Value, out styleFontFace))
                        {
                            continue;
                        }
                        fontFamilyComplexScript = styleFontFace.FontFamily;
                        continue;
                    case "style:letter-kerning":
                        // Kerning is on/off in ODF and is mapped to a fixed value of 14 when
                        // enabled and 0 when disabled.
                        result.Kerning = bool.Parse(textProperty.Value) ? 14 : 0;
                        continue;
                    case "style:text-underline-color":
                        underlineColor = textProperty.Value;
                        continue;
                    case "style:text-underline-style":
                        underlineStyle = textProperty.Value;
                        continue;
                    case "style:text-underline-type":
                        underlineType = textProperty.Value;
                        continue;
                    case "style:text-line-through-type":
                        // Both flags are assigned on every occurrence, so a value other than
                        // "single" or "double" clears both.
                        result.Strikethrough = textProperty.Value == "single";
                        result.DoubleStrikethrough = textProperty.Value == "double";
                        continue;
                    case "style:text-position":
                        // Only the first token is read; for "sub 58%" subscript is set and
                        // Position reset to 0, while any other first token is converted with
                        // ToPoint and multiplied by 16.0.
                        var command = textProperty.Value.Split(' ');
                        switch (command[0])
                        {
                            case "sub":
                                result.Subscript = true;
                                result.Position = 0;
                                continue;
                            case "super":
                                result.Superscript = true;
                                result.Position = 0;
                                continue;
                            default:
                                result.Position = command[0].ToPoint() * 16.0;
                                continue;
                        }
                    case "style:text-scale":
                        // Only an integer followed by '%' is accepted; "80%" gives Scaling 80, and
                        // anything else leaves scaling unset.
                        if (!textProperty.Value.EndsWith("%") ||
                            !int.TryParse(textProperty.Value.Substring(0, textProperty.Value.Length - 1), out var scale))
                        {
                            continue;
                        }
                        result.Scaling = scale;
                        continue;
                    case "text:display":
                        if (textProperty.Value != "none")
                        {
                            continue;
                        }
                        result.Hidden = true;
                        continue;
                    case "style:use-window-font-color":
                        result.FontColor = Framework.Drawing.Color.Auto;
                        continue;
                    default:
                        // Unrecognised attributes are reported and otherwise ignored.
                        textProperty.Key.PrintSkippedAttributeInfo();
                        continue;
                }
            }
            // Type and style are combined into one underline style, and this is done only when at
            // least one of them was present.
            if (underlineType != null || underlineStyle != null)
            {
                result.UnderlineStyle = OdtConversionExtensions.ToUnderlineType(underlineType, underlineStyle);
            }
            if (underlineColor != null)
            {
                // Conversion runs after the loop, so the font color from any position in the
                // attribute list is available to ToColor.
                result.UnderlineColor = underlineColor.ToColor(result.FontColor);
            }
            // Language is only assigned when the tags yield a culture, while the East Asian and
            // complex script names below are stored as returned, even when absent.
            var language = OdtConversionExtensions.ToCultureName(fontLanguageTag, fontCountryTag).ToCultureInfo();
            if (language != null)
            {
                result.Language = language;
            }
            result.EastAsianLanguage = OdtConversionExtensions.ToCultureName(fontLanguageEastAsianTag, fontCountryEastAsianTag);
            result.ComplexScriptLanguage = OdtConversionExtensions.ToCultureName(fontLanguageComplexScriptTag, fontCountryComplexScriptTag);

            if (fontFamily != null || fontFamilyEastAsian != null || fontFamilyComplexScript != null)
            {
                // Fonts are created only if some family was found; the main family fills both of
                // the first two family slots.
                result.Fonts = new FontsData(null, fontFamily, fontFamily, fontFamilyEastAsian, fontFamilyComplexScript);
            }
            return result;
        }

        public static OdtStyleBase ReadTextStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            CharacterFormatData textFormatData = null;
            // Every child is visited, but only text-properties elements are read; with several,
            // the last one wins, and with none the style holds a null format.
            foreach (var tagName in reader.ReadChildren())
            {
                if (tagName == "style:text-properties")
                {
                    textFormatData = ReadTextProperties(reader, context, out _);
                }
            }
            var result = new OdtTextStyle(textFormatData);
            if (name != null)
            {
                // A named style is stored under its name, replacing any earlier style of that
                // name; an unnamed one becomes the context's default text style. Both assignments
                // return the new style.
                return context.TextStyles[name] = result;
            }
            return context.DefaultTextStyle = result;
        }
    }
}
