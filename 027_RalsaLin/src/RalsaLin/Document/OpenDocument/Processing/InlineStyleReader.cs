/*
 * Reads ODF text style data into CharacterFormatData. ReadTextStyle walks a style element's
 * children, hands a style:text-properties child to ReadTextProperties, and stores the resulting
 * OdtTextStyle in the reader context under its name or as the default text style.
 * ReadTextProperties switches over the element's attributes. Simple properties are set at once,
 * while font, language and underline values are collected in locals and combined after the loop,
 * because each needs several attributes together. Font face names are resolved through the
 * context's FontFaces table, so that table must already be filled.
 */
using RalsaLin.Document;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Processing;
using RalsaLin.Document.OpenDocument.Styles;
using RalsaLin.Document.StyleImplementation;
using System;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class InlineStyleReader
    {
        /// <summary>
        /// suppressAutoHyphens stays null when fo:hyphenate is absent; otherwise it is false only
        /// for the exact value "true".
        /// </summary>
        public static CharacterFormatData ReadTextProperties(OdtXmlTextReader reader, OdtReaderContext context, out bool? suppressAutoHyphens)
        {
            var characterFormat = new CharacterFormatData { Document = context.Document };
            suppressAutoHyphens = null;

            string fontFamily = null;
            string fontFamilyEastAsian = null;
            string fontFamilyComplexScript = null;

            string language = null;
            string country = null;
            string eastAsianLanguage = null;
            string eastAsianCountry = null;
            string complexScriptLanguage = null;
            string complexScriptCountry = null;

            string underlineColor = null;
            string underlineStyle = null;
            string underlineType = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "fo:background-color":
                        var backgroundColor = attribute.Value.ToColor();
                        if (backgroundColor.HasValue)
                        {
                            // An unparsable color is skipped. A parsed color replaces the color on
                            // existing shading, or else creates shading that holds only that
                            // color.
                            characterFormat.Shading = characterFormat.Shading?.SetColor(backgroundColor.Value) ?? new ShadingData(null, null, backgroundColor.Value);
                        }
                        break;
                    case "fo:color":
                        characterFormat.FontColor = attribute.Value.ToColor();
                        break;
                    case "fo:country":
                        country = attribute.Value;
                        break;
                    case "fo:font-family":
                        fontFamily = attribute.Value.ToFontName();
                        break;
                    case "fo:language":
                        language = attribute.Value;
                        break;
                    case "fo:font-size":
                        characterFormat.Size = attribute.Value.ToPoint();
                        break;
                    case "fo:font-style":
                        // These flags compare against a single keyword, so any other value,
                        // including "normal" or a numeric weight such as "700", sets the property
                        // to false rather than leaving it unset.
                        characterFormat.Italic = attribute.Value == "italic";
                        break;
                    case "fo:text-transform":
                        characterFormat.AllCaps = attribute.Value == "uppercase";
                        break;
                    case "fo:font-variant":
                        characterFormat.SmallCaps = attribute.Value == "small-caps";
                        break;
                    case "fo:font-weight":
                        characterFormat.Bold = attribute.Value == "bold";
                        break;
                    case "fo:hyphenate":
                        suppressAutoHyphens = attribute.Value != "true";
                        break;
                    case "fo:letter-spacing":
                        characterFormat.Spacing = attribute.Value.ToPoint();
                        break;
                    case "style:country-asian":
                        eastAsianCountry = attribute.Value;
                        break;
                    case "style:language-asian":
                        eastAsianLanguage = attribute.Value;
                        break;
                    case "style:country-complex":
                        complexScriptCountry = attribute.Value;
                        break;
                    case "style:language-complex":
                        complexScriptLanguage = attribute.Value;
                        break;
                    case "style:font-family-asian":
                        fontFamilyEastAsian = attribute.Value.ToFontName();
                        break;
                    case "style:font-family-complex":
                        fontFamilyComplexScript = attribute.Value.ToFontName();
                        break;
                    case "style:font-name":
                        // Font names are keys into font face declarations read earlier, and an
                        // unknown name is skipped. fo:font-family writes the same local, so
                        // whichever of the two attributes comes later wins.
                        if (!context.FontFaces.TryGetValue(attribute.Value, out OdtStyleFontFace fontFace))
                            continue;
                        fontFamily = fontFace.FontFamily;
                        break;
                    case "style:font-name-asian":
                        if (!context.FontFaces.TryGetValue(attribute.Value, out OdtStyleFontFace fontFaceEastAsian))
                            continue;
                        fontFamilyEastAsian = fontFaceEastAsian.FontFamily;
                        break;
                    case "style:font-name-complex":
                        if (!context.FontFaces.TryGetValue(attribute.Value, out OdtStyleFontFace fontFaceComplexScript))
                            continue;
                        fontFamilyComplexScript = fontFaceComplexScript.FontFamily;
                        break;
                    case "style:letter-kerning":
                        // bool.Parse accepts only true or false text, ignoring case; true gives 14
                        // and false gives 0.
                        characterFormat.Kerning = bool.Parse(attribute.Value) ? 14 : 0;
                        break;
                    case "style:text-underline-color":
                        underlineColor = attribute.Value;
                        break;
                    case "style:text-underline-style":
                        underlineStyle = attribute.Value;
                        break;
                    case "style:text-underline-type":
                        underlineType = attribute.Value;
                        break;
                    case "style:text-line-through-type":
                        // Both flags are assigned, so "single" clears double strikethrough and
                        // "double" clears single; any other type clears both.
                        characterFormat.Strikethrough = attribute.Value == "single";
                        characterFormat.DoubleStrikethrough = attribute.Value == "double";
                        break;
                    case "style:text-position":
                        // Only the first space-separated token is used. "sub" and "super" set
                        // their flag and zero the position; any other token is converted with
                        // ToPoint and multiplied by 16.
                        var parts = attribute.Value.Split(' ');
                        switch (parts[0])
                        {
                            case "sub":
                                characterFormat.Subscript = true;
                                characterFormat.Position = 0;
                                break;
                            case "super":
                                characterFormat.Superscript = true;
                                characterFormat.Position = 0;
                                break;
                            default:
                                characterFormat.Position = parts[0].ToPoint() * 16d;
                                break;
                        }
                        break;
                    case "style:text-scale":
                        // Accepts an integer followed by '%', so "150%" gives 150; any other form
                        // is skipped.
                        if (!attribute.Value.EndsWith("%") || !int.TryParse(attribute.Value.Substring(0, attribute.Value.Length - 1), out int scaling))
                            continue;
                        characterFormat.Scaling = scaling;
                        break;
                    case "text:display":
                        // Only "none" sets Hidden; other display values leave it untouched.
                        if (attribute.Value != "none")
                            continue;
                        characterFormat.Hidden = true;
                        break;
                    case "style:use-window-font-color":
                        // Sets Auto whatever the attribute's value. If fo:color also appears,
                        // whichever is read later wins.
                        characterFormat.FontColor = Color.Auto;
                        break;
                    default:
                        // Unhandled attributes are reported through PrintSkippedAttributeInfo and
                        // otherwise ignored.
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            // Underline type and style come from separate attributes, so they are combined only
            // after all attributes are read. The underline color is resolved against the parsed
            // font color, which is final by then whatever the attribute order.
            if (underlineType != null || underlineStyle != null)
            {
                characterFormat.UnderlineStyle = OdtConversionExtensions.ToUnderlineType(underlineType, underlineStyle);
            }
            if (underlineColor != null)
            {
                characterFormat.UnderlineColor = underlineColor.ToColor(characterFormat.FontColor);
            }

            // Language is assigned only when a culture can be built. The East Asian and complex
            // script values are stored as names, which may be null.
            var culture = OdtConversionExtensions.ToCultureName(language, country).ToCultureInfo();
            if (culture != null)
                characterFormat.Language = culture;
            characterFormat.EastAsianLanguage = OdtConversionExtensions.ToCultureName(eastAsianLanguage, eastAsianCountry);
            characterFormat.ComplexScriptLanguage = OdtConversionExtensions.ToCultureName(complexScriptLanguage, complexScriptCountry);

            // Fonts are created only when at least one family was found; fontFamily fills both the
            // second and third arguments, and the first is null.
            if ((fontFamily ?? fontFamilyEastAsian ?? fontFamilyComplexScript) != null)
                characterFormat.Fonts = new FontsData(null, fontFamily, fontFamily, fontFamilyEastAsian, fontFamilyComplexScript);
            return characterFormat;
        }

        public static OdtStyleBase ReadTextStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            CharacterFormatData characterFormat = null;
            foreach (var child in reader.ReadChildren())
            {
                switch (child)
                {
                    case "style:text-properties":
                        // Only style:text-properties is read; other children are skipped and the
                        // hyphenation flag is discarded.
                        characterFormat = ReadTextProperties(reader, context, out var suppressOverlappingExceptions);
                        break;
                }
            }
            // Without a text-properties child, the style wraps a null format.
            var textStyle = new OdtTextStyle(characterFormat);
            // A named style is assigned to TextStyles under its name; without a name it becomes
            // the context's default text style. Either way the stored instance is returned.
            if (name != null)
                return context.TextStyles[name] = textStyle;
            else
                return context.DefaultTextStyle = textStyle;
        }
    }
}
