/*
 * Turns character formatting into OpenDocument "text" family styles and their
 * style:text-properties element. The public overloads work out a style name, a parent name and
 * format providers, then pass them to one private method that gives DocumentStyleWriter.WriteStyle
 * a callback. That callback runs WriteTextProperties, which maps the character properties to
 * attributes through an OdtCheckedWriter. The bool overload also records each CharacterFormat in
 * context.CharacterFormatStyleNames, and its return value tells the caller whether a new style was
 * emitted.
 */
using System;
using System.Drawing.Text;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class InlineStyleWriter
    {
        /// <summary>
        /// Writes a named character style whose parent is its base style; no paragraph provider is
        /// passed, so no fo:hyphenate attribute is written for it.
        /// </summary>
        public static void WriteCharacterStyle(OdtXmlTextWriter writer, OdtWriterContext context, CharacterStyle style)
        {
            var parentStyle = style.BaseStyle;

            WriteCharacterStyle(writer, context,
                style.Name, style?.BaseStyle?.Name,
                style.CharacterFormat.provider, parentStyle?.CharacterFormat.provider,
                null);
        }

        // This is very administrative heavy for inline character styles
        public static bool WriteCharacterStyle(OdtXmlTextWriter writer, OdtWriterContext context,
            string styleName, CharacterFormat characterFormat, ParagraphFormat paragraphFormat, bool forceWrite = false)
        {
            // Skip already encountered styles
            if (!forceWrite && context.CharacterFormatStyleNames.ContainsKey(characterFormat))
                return false;

            // Register character format
            context.CharacterFormatStyleNames[characterFormat] = context.GetMappedStyleName(styleName);

            // The name is registered before the style is written, and forceWrite overwrites an
            // existing entry; the format's own Style, if any, supplies the parent name and the
            // parent provider.
            WriteCharacterStyle(writer, context,
                styleName, characterFormat.Style?.Name,
                characterFormat.provider, characterFormat.Style?.CharacterFormat.provider,
                paragraphFormat?.provider);
            // False means the format already had a name and nothing was written.
            return true;
        }

        private static void WriteCharacterStyle(OdtXmlTextWriter writer, OdtWriterContext context,
            string styleName, string parentStyleName,
            IFormatProvider<CharacterFormatData> characterFormatProvider,
            IFormatProvider<CharacterFormatData> parentCharacterFormatProvider,
            IFormatProvider<ParagraphFormatData> paragraphFormatProvider)
        {
            // The text properties are passed as a callback rather than written here, leaving
            // WriteStyle to decide when they are emitted.
            DocumentStyleWriter.WriteStyle(writer, context, styleName, parentStyleName, "text", () =>
                WriteTextProperties(writer, context, characterFormatProvider,
                parentCharacterFormatProvider, paragraphFormatProvider));
        }

        /// <summary>
        /// Writes document-wide defaults: the document is both the character and the paragraph
        /// provider, and because it is the document, the fallback below leaves its parent null.
        /// </summary>
        public static void WriteTextProperties(OdtXmlTextWriter writer, OdtWriterContext context)
        {
            // Paragraph style contains default character settings
            WriteTextProperties(writer, context, context.Document, null, context.Document);
        }

        public static void WriteTextProperties
            (OdtXmlTextWriter writer, OdtWriterContext context,
            IFormatProvider<CharacterFormatData> formatProvider,
            IFormatProvider<CharacterFormatData> parentFormatProvider,
            IFormatProvider<ParagraphFormatData> paragraphFormatProvider)
        {
            // A null provider writes nothing, not even an empty text-properties element.
            if (formatProvider == null)
                return;

            writer.StartElement("style:text-properties");

            // Format has parent style
            if (parentFormatProvider == null && formatProvider != context.Document)
                parentFormatProvider = context.Document;

            // Any provider other than the document gets the document as parent when none was
            // given, so only the document itself is written without a parent.
            var cWriter = new OdtCheckedWriter<CharacterFormatData>
                (writer, formatProvider, parentFormatProvider);
            
            // Highlight colour takes precedence over shading: the shading colour is tried only
            // when the highlight write returns false.
            if (!cWriter.WriteStruct(x => x.HighlightColor, x => x.FromColor(), "fo:background-color"))
            {
                cWriter.WriteStruct(x => x.Shading?.Color, x => x.FromColor(), "fo:background-color");
            }

            // Double strikethrough likewise takes precedence over single; both target the same
            // attribute.
            if (!cWriter.WriteIfTrue(x => x.DoubleStrikethrough, "double",
                "style:text-line-through-type"))
            {
                cWriter.WriteIfTrue(x => x.Strikethrough, "single",
                "style:text-line-through-type");
            }
            
            // Color.Auto is written as style:use-window-font-color instead of an fo:color value.
            if (cWriter.CheckForStruct(x => x.FontColor, out Color fontColor))
            {
                if (fontColor == Color.Auto)
                    writer.WithAttribute("style:use-window-font-color", "true");
                else writer.WithAttribute("fo:color", fontColor.FromColor());
            }
            
            // Size, italic and bold each go to the western, Asian and complex-script forms of the
            // attribute.
            cWriter.WriteStruct(x => x.Size,
                x => x.ToPointText(LengthUnit.Point),
                "fo:font-size", "style:font-size-asian", "style:font-size-complex");

            cWriter.WriteStruct(x => x.Italic, x => x ? "italic" : "normal",
                "fo:font-style", "style:font-style-asian", "style:font-style-complex");

            cWriter.WriteStruct(x => x.Bold, x => x ? "bold" : "normal", 
                "fo:font-weight", "style:font-weight-asian", "style:font-weight-complex");

            // Western country and language come from the Language culture; East Asian and
            // complex-script languages are converted with ToCountry and ToLanguage.
            cWriter.Write(x => x.Language?.Name.ToCountry(), x => x, "fo:country");
            cWriter.Write(x => x.Language?.TwoLetterISOLanguageName, x => x, "fo:language");
            cWriter.Write(x => x.EastAsianLanguage.ToCountry(), x => x, "style:country-asian");
            cWriter.Write(x => x.EastAsianLanguage.ToLanguage(), x => x, "style:language-asian");
            cWriter.Write(x => x.ComplexScriptLanguage.ToCountry(), x => x, "style:country-complex");
            cWriter.Write(x => x.ComplexScriptLanguage.ToLanguage(), x => x, "style:language-complex");
            
            cWriter.Write(x => x.Fonts?.ASCII, x => x, "style:font-name");
            cWriter.Write(x => x.Fonts?.EastAsian, x => x, "style:font-name-asian");
            cWriter.Write(x => x.Fonts?.CS, x => x, "style:font-name-complex");
            
            cWriter.WriteStruct(x => x.Spacing,
                x => x.ToInchText(LengthUnit.Point), "fo:letter-spacing");

            cWriter.WriteStruct(x => x.SmallCaps, x => x ? "small-caps" : "normal", 
                "fo:font-variant");
            cWriter.WriteStruct(x => x.AllCaps, x => x ? "uppercase" : "none", "fo:text-transform");

            // Scaling is written as the number with a percent sign, e.g. 80 becomes 80%.
            cWriter.WriteStruct(x => x.Scaling, x => $"{x}%", "style:text-scale");
            cWriter.WriteIfTrue(x => x.Hidden, x => "none", "text:display");

            // data is the provider's own item, not a resolved value, and only the underline colour
            // check reads it; kerning, by contrast, is written on every element, as true when the
            // resolved kerning is above zero.
            var data = formatProvider.Item;

            // From empirical study (XML/MS Word).
            writer.WithAttribute("style:letter-kerning",
                formatProvider.ResolveValue(x => x.Kerning) > 0);

            // Underline attributes are written only for an underline style other than None.
            if (cWriter.CheckForStruct(x => x.UnderlineStyle, out UnderlineType underlineType)
                && underlineType != UnderlineType.None)
            {
                // An underline colour equal to the font colour or to Auto becomes "font-color",
                // any other colour is written as its value, and an unset colour gives null.
                string underlineColor = data.UnderlineColor is Color color
                     ? (color != data.FontColor && color != Color.Auto
                        ? color.FromColor() : "font-color")
                     : null;

                writer
                    .WithAttribute("style:text-underline-type",
                        underlineType.FromUnderlineTypeToType())
                    .WithAttribute("style:text-underline-style",
                        underlineType.FromUnderlineTypeToStyle())
                    .WithAttribute("style:text-underline-color", underlineColor);
            }

            // For sub- or superscript, the position is read through a CharacterFormat built on the
            // provider, and a zero position falls back to 0.666; otherwise Position is divided by
            // 16, so 8 gives 0.5, and is followed by a fixed 100% size.
            if (cWriter.CheckFor(x => x.Subscript) 
                || cWriter.CheckFor(x => x.Superscript))
            {
                var format = new CharacterFormat(formatProvider);
                var percent = format.Position;

                if (percent == 0)
                    percent = 0.666;
                var percentString = percent.ToPercentageText(LengthUnit.Point);

                var offsetType = format.Subscript ? "sub" : "super";
                writer.WithAttribute("style:text-position",                    
                    offsetType + " " + percentString);
            }
            else cWriter.WriteStruct(x => x.Position, 
                x => (x / 16).ToPercentageText(LengthUnit.Point) + " 100%", 
                "style:text-position");

            // Hyphenation is written only when a paragraph provider was given.
            if (paragraphFormatProvider != null)
            {
                // The value is the negated SuppressAutoHyphens, so it is true when hyphenation is
                // allowed; when unresolved (null) it becomes true if the document enables
                // automatic hyphenation.
                var suppressAutoHyphens = !paragraphFormatProvider.ResolveValue(x => x.SuppressAutoHyphens);

                if (suppressAutoHyphens == null && context.Document.HyphenationOptions.AutoHyphenation)
                {
                    suppressAutoHyphens = true;
                }

                writer.WithAttribute("fo:hyphenate", suppressAutoHyphens);
            }

            writer.EndElement();
        }
    }
}
