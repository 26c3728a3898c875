/*
 * Writes a character format either as an ODF text style or as a bare style:text-properties
 * element. The named-style entry points pass a style name, a parent name and format providers to
 * DocumentStyleWriter.WriteStyle under the "text" family, and its callback writes the properties.
 * WriteTextProperties checks each property against a parent provider through OdtCheckedWriter. It
 * picks between competing sources for background, strikethrough, color and text position. It adds
 * hyphenation only when a paragraph format provider is given. The format-based overload records
 * each written format in the context, so the same format is written once unless forced.
 */
namespace RalsaLin.Office.Document.OpenDocument.Processing
{
    using RalsaLin.Office.Document.StyleImplementation;
    using System;
    using System.Collections.Generic;

    internal static class InlineStyleWriter
    {
        /// <summary>
        /// Writes a named style whose parent is the style's base style. No paragraph provider is
        /// passed, so this style never gets fo:hyphenate.
        /// </summary>
        public static void WriteCharacterStyle(OdtXmlTextWriter writer, OdtWriterContext context, CharacterStyle style)
        {
            CharacterStyle baseStyle = style.BaseStyle;
            WriteCharacterStyle(writer, context, style.Name, (style ?.BaseStyle)?.Name, style.CharacterFormat.provider, baseStyle?.CharacterFormat.provider, null);
        }

        /// <summary>
        /// Skips a format that already has an entry in context.CharacterFormatStyleNames and
        /// returns false. Otherwise it stores the mapped name before writing, so later lookups find
        /// it, and returns true. With forceWrite the style is written again and the entry is
        /// overwritten. The parent is the format's own Style, if it has one.
        /// </summary>
        public static bool WriteCharacterStyle(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, CharacterFormat characterFormat, ParagraphFormat paragraphFormat, bool forceWrite = false)
        {
            if (!forceWrite && context.CharacterFormatStyleNames.ContainsKey(characterFormat))
            {
                return false;
            }
            context.CharacterFormatStyleNames[characterFormat] = context.GetMappedStyleName(styleName);
            WriteCharacterStyle(writer, context, styleName, characterFormat.Style?.Name, characterFormat.provider, characterFormat.Style?.CharacterFormat.provider, paragraphFormat?.provider);
            return true;
        }

        /// <summary>
        /// The delegate runs inside WriteStyle, so the text properties are written within the
        /// "text" family style element.
        /// </summary>
        private static void WriteCharacterStyle(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, string parentStyleName, IFormatProvider<CharacterFormatData> characterFormatProvider, IFormatProvider<CharacterFormatData> parentCharacterFormatProvider, IFormatProvider<ParagraphFormatData> paragraphFormatProvider)
        {
            DocumentStyleWriter.WriteStyle(writer, context, styleName, parentStyleName, "text", delegate
            {
                WriteTextProperties(writer, context, characterFormatProvider, parentCharacterFormatProvider, paragraphFormatProvider);
            }, null);
        }

        /// <summary>
        /// Writes the document's default text properties. The document is both the character and
        /// the paragraph provider, and because it is the document itself it gets no parent.
        /// </summary>
        public static void WriteTextProperties(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            WriteTextProperties(writer, context, context.Document, null, context.Document);
        }

        public static void WriteTextProperties(OdtXmlTextWriter writer, OdtWriterContext context, IFormatProvider<CharacterFormatData> formatProvider, IFormatProvider<CharacterFormatData> parentFormatProvider, IFormatProvider<ParagraphFormatData> paragraphFormatProvider)
        {
            // With no provider nothing is written, not even an empty element.
            if (formatProvider == null)
            {
                return;
            }

            writer.StartElement("style:text-properties");

            // A format with no explicit parent is checked against the document as its parent. The
            // document itself keeps a null parent.
            if (parentFormatProvider == null && (object)formatProvider != (object)context.Document)
            {
                parentFormatProvider = context.Document;
            }

            OdtCheckedWriter<CharacterFormatData> checkedWriter = new OdtCheckedWriter<CharacterFormatData>(writer, formatProvider, parentFormatProvider);

            // Highlight comes first. Shading color is tried only when no highlight was written to
            // fo:background-color.
            if (!checkedWriter.WriteStruct(x => x.HighlightColor, x => x.FromColor(), "fo:background-color", null, null))
            {
                checkedWriter.WriteStruct(x => x.Shading?.Color, x => x.FromColor(), "fo:background-color", null, null);
            }

            // Double strikethrough wins over single; both write style:text-line-through-type.
            if (!checkedWriter.WriteIfTrue(x => x.DoubleStrikethrough, "double", "style:text-line-through-type", null, null))
            {
                checkedWriter.WriteIfTrue(x => x.Strikethrough, "single", "style:text-line-through-type", null, null);
            }

            if (checkedWriter.CheckForStruct(x => x.FontColor, out Color color))
            {
                // Color.Auto sets the window font color flag instead of writing fo:color.
                if (color == Color.Auto)
                {
                    writer.WithAttribute("style:use-window-font-color", "true");
                }
                else
                {
                    writer.WithAttribute("fo:color", color.FromColor());
                }
            }

            // Size, italic and bold write the same value to the western, Asian and complex-script
            // attributes.
            checkedWriter.WriteStruct(x => x.Size, x => x.ToPointText(LengthUnit.Point), "fo:font-size", "style:font-size-asian", "style:font-size-complex");
            checkedWriter.WriteStruct(x => x.Italic, x => x ? "italic" : "normal", "fo:font-style", "style:font-style-asian", "style:font-style-complex");
            checkedWriter.WriteStruct(x => x.Bold, x => x ? "bold" : "normal", "fo:font-weight", "style:font-weight-asian", "style:font-weight-complex");
            // Western country and language both come from Language. A null Language yields null
            // for both.
            checkedWriter.Write(x => x.Language?.Name.ToCountry(), x => x, "fo:country", null, null);
            checkedWriter.Write(x => x.Language?.TwoLetterISOLanguageName, x => x, "fo:language", null, null);
            checkedWriter.Write(x => x.EastAsianLanguage.ToCountry(), x => x, "style:country-asian", null, null);
            checkedWriter.Write(x => x.EastAsianLanguage.ToLanguage(), x => x, "style:language-asian", null, null);
            checkedWriter.Write(x => x.ComplexScriptLanguage.ToCountry(), x => x, "style:country-complex", null, null);
            checkedWriter.Write(x => x.ComplexScriptLanguage.ToLanguage(), x => x, "style:language-complex", null, null);
            checkedWriter.Write(x => x.Fonts?.ASCII, x => x, "style:font-name", null, null);
            checkedWriter.Write(x => x.Fonts?.EastAsian, x => x, "style:font-name-asian", null, null);
            checkedWriter.Write(x => x.Fonts?.CS, x => x, "style:font-name-complex", null, null);
            checkedWriter.WriteStruct(x => x.Spacing, x => x.ToInchText(LengthUnit.Point), "fo:letter-spacing", null, null);
            checkedWriter.WriteStruct(x => x.SmallCaps, x => x ? "small-caps" : "normal", "fo:font-variant", null, null);
            checkedWriter.WriteStruct(x => x.AllCaps, x => x ? "uppercase" : "none", "fo:text-transform", null, null);
            checkedWriter.WriteStruct(x => x.Scaling, x => $"{x}%", "style:text-scale", null, null);
            checkedWriter.WriteIfTrue(x => x.Hidden, x => "none", "text:display", null, null);

            // Item is the provider's own data, not a resolved value, so the underline color
            // comparison below sees only colors that are set directly.
            CharacterFormatData value = formatProvider.Item;

            // Kerning bypasses the checked writer and is always written from the resolved value:
            // greater than zero gives true, anything else false.
            writer.WithAttribute("style:letter-kerning", (bool?)(Format.ResolveValue(formatProvider, x => x.Kerning) > 0));

            if (checkedWriter.CheckForStruct(x => x.UnderlineStyle, out UnderlineType underline) && underline != UnderlineType.None)
            {
                // No underline color gives null. A color equal to the font color, or Color.Auto,
                // maps to "font-color". Any other color is written as a color value.
                string color2 = !value.UnderlineColor.HasValue ? null : value.UnderlineColor == value.FontColor || value.UnderlineColor == Color.Auto ? "font-color" : value.UnderlineColor.Value.FromColor();

                writer.WithAttribute("style:text-underline-type", underline.FromUnderlineTypeToType())
                      .WithAttribute("style:text-underline-style", underline.FromUnderlineTypeToStyle())
                      .WithAttribute("style:text-underline-color", color2);
            }

            // Subscript or superscript takes over style:text-position. Otherwise only a shifted
            // baseline is written, with the height kept at 100%.
            if (checkedWriter.CheckFor(x => x.Subscript) || checkedWriter.CheckFor(x => x.Superscript))
            {
                CharacterFormat characterFormat = new CharacterFormat(formatProvider);

                double num = characterFormat.Position;

                // A zero Position is replaced by 666/1000 = 0.666 before conversion.
                if (num == 0.0)
                {
                    num = 666.0 / 1000.0;
                }

                string value2 = num.ToPercentageText(LengthUnit.Point);

                // Subscript is checked first. When it is false the prefix is "super", followed by
                // a space and the converted position.
                string textPosition = (characterFormat.Subscript ? "sub" : "super") + " " + value2;

                writer.WithAttribute("style:text-position", textPosition);
            }
            else
            {
                // Position is divided by 16 before conversion. For example, 8 gives 0.5.
                checkedWriter.WriteStruct(x => x.Position, x => (x / 16.0).ToPercentageText(LengthUnit.Point) + " 100%", "style:text-position", null, null);
            }

            if (paragraphFormatProvider != null)
            {
                // SuppressAutoHyphens is inverted: true gives fo:hyphenate false, false gives
                // true.
                bool? value3 = Format.ResolveValue(paragraphFormatProvider, x => x.SuppressAutoHyphens);

                bool? value4 = (!value3.HasValue) ? ((bool?)null) : new bool?(!value3.GetValueOrDefault());

                // When the paragraph leaves hyphenation unset, document-wide auto hyphenation
                // turns it on; otherwise the value stays null.
                if (!value4.HasValue && context.Document.HyphenationOptions.AutoHyphenation)
                {
                    value4 = true;
                }

                writer.WithAttribute("fo:hyphenate", value4);
            }

            writer.EndElement();
        }

    }
}
