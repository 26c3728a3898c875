/*
 * Writes ListStyle objects as ODF text:list-style or text:outline-style elements, mirroring what
 * ListStyleReader reads. The public WriteListStyle first writes a character style for each
 * numbered or bulleted level that has no picture, then writes the list element. Inside it, every
 * level is routed by its NumberStyle to a number, bullet, image or empty-number writer, and each
 * of these shares WriteListLevelProperties, which nests label alignment inside
 * list-level-properties. context.ListStyleNames records written styles so each ListStyle is
 * written once, and image levels read their paths from context.PicturePaths.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Document.OpenDocument.Styles;
using RalsaLin.Document.StyleImplementation;
using System.Linq;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class ListStyleWriter
    {
        /// <summary>
        /// Writes indents as the inverse of ListStyleReader: the special indentation is negated
        /// back into fo:text-indent, so a value of 18 is written as -18.
        /// </summary>
        private static void WriteListLevelLabelAlignment(OdtXmlTextWriter writer, ListLevelFormat listLevelFormat)
        {
            var paragraphFormat = listLevelFormat.ParagraphFormat;

            writer
                .StartElement("style:list-level-label-alignment")
                .WithAttribute("text:label-followed-by", listLevelFormat.TrailingCharacter.FromTrailingCharacter())
                .WithAttribute("fo:text-indent", (-paragraphFormat.SpecialIndentationInternal).ToInchText(LengthUnit.Point))
                .WithAttribute("fo:margin-left", paragraphFormat.LeftIndentationInternal.ToInchText(LengthUnit.Point))
                .EndElement();
        }

        /// <summary>
        /// space-before and min-label-width come from the provider's own paragraph data.
        /// space-before is left minus special indentation, so 36 and 18 give 18; if the data or
        /// either value is null, the result is null.
        /// </summary>
        private static void WriteListLevelProperties(OdtXmlTextWriter writer, ListLevelFormat listLevelFormat)
        {
            var paragraphFormatData = listLevelFormat.provider.Item.PPr;

            HorizontalAlignment? horizontalAlignment = Format.ResolveValue(
                listLevelFormat.provider, x => x.LvlJc);

            var listProperties = writer
                .StartElement("style:list-level-properties")
                .WithAttribute("fo:text-align", horizontalAlignment.HasValue ? horizontalAlignment.Value.FromHorizontalAlignment() : null)
                .WithAttribute("text:space-before", (paragraphFormatData?.LeftIndentation - paragraphFormatData?.SpecialIndentation)?.ToInchText(LengthUnit.Point))
                .WithAttribute("text:min-label-width", paragraphFormatData?.SpecialIndentation?.ToInchText(LengthUnit.Point))
                .WithAttribute("text:list-level-position-and-space-mode", "label-alignment");

            // The picture size attributes are added to the still-open list-level-properties
            // element before its child element is started.
            if (listLevelFormat.BulletPicture != null)
            {
                var pictureSize = listLevelFormat.BulletPicture.Layout.Size;

                writer
                    .WithAttribute("style:vertical-pos", "middle")
                    .WithAttribute("style:vertical-rel", "line")
                    .WithAttribute("fo:width", pictureSize.Width.ToInchText(LengthUnit.Point))
                    .WithAttribute("fo:height", pictureSize.Height.ToInchText(LengthUnit.Point));
            }

            // Called before EndElement so that label alignment becomes a child of
            // list-level-properties.
            WriteListLevelLabelAlignment(writer, listLevelFormat);

            writer.EndElement();
        }

        /// <summary>
        /// Writes a bullet level with a one-based text:level. The text-properties child carries the
        /// label's Fonts.HighANSI font name.
        /// </summary>
        private static void WriteListLevelStyleBullet(OdtXmlTextWriter writer, OdtWriterContext context, ListLevelFormat listLevelFormat)
        {
            var textStyleName = context.CharacterFormatStyleNames.GetValueOrDefault(listLevelFormat.CharacterFormat);

            writer.StartElement("text:list-level-style-bullet")
                .WithAttribute("text:level", listLevelFormat.Level + 1)
                .WithAttribute("text:style-name", textStyleName)
                .WithAttribute("text:bullet-char", listLevelFormat.NumberFormat);

            WriteListLevelProperties(writer, listLevelFormat);

            writer.StartElement("style:text-properties")
                .WithAttribute("style:font-name", listLevelFormat.CharacterFormat.Fonts.HighANSI)
                .EndElement();

            writer.EndElement();
        }

        /// <summary>
        /// Writes an image bullet level. The path is read with the indexer from
        /// context.PicturePaths, which ManifestContentWriter fills, so an entry for this picture
        /// has to exist before this runs.
        /// </summary>
        private static void WriteListLevelStyleImage(OdtXmlTextWriter writer, OdtWriterContext context, ListLevelFormat listLevelFormat)
        {
            var href = context.PicturePaths[listLevelFormat.BulletPicture];

            writer.StartElement("text:list-level-style-image")
                .WithAttribute("text:level", listLevelFormat.Level + 1)
                .WithAttribute("xlink:href", href)
                .WithAttribute("xlink:type", "simple")
                .WithAttribute("xlink:show", "embed")
                .WithAttribute("xlink:actuate", "onLoad");

            WriteListLevelProperties(writer, listLevelFormat);

            writer.EndElement();
        }

        /// <summary>
        /// Writes an unnumbered level as a number level with an empty num-format, keeping only the
        /// trailing character. The three EndElement calls close label alignment,
        /// list-level-properties and the level element, in that order.
        /// </summary>
        private static void WriteListLevelStyleNone(OdtXmlTextWriter writer, ListLevelFormat listLevelFormat)
        {
            writer.StartElement("text:list-level-style-number")
                .WithAttribute("text:level", listLevelFormat.Level + 1)
                .WithAttribute("style:num-format", "");

            writer.StartElement("style:list-level-properties")
                .WithAttribute("text:list-level-position-and-space-mode", "label-alignment");

            writer.StartElement("style:list-level-label-alignment")
                .WithAttribute("text:label-followed-by", listLevelFormat.TrailingCharacter.FromTrailingCharacter());

            writer.EndElement();

            writer.EndElement();

            writer.EndElement();
        }

        /// <summary>
        /// Splits NumberFormat into a prefix, the digits of the level placeholder, and a suffix.
        /// With several placeholders, only the text before the first and from the last onward are
        /// kept. Example: "%1.%2." becomes "%2.", giving prefix "", digits "2" and suffix ".";
        /// "(%1)" gives "(", "1" and ")". Without any '%', prefix and suffix stay null.
        /// </summary>
        private static void WriteListLevelStyleNumber(OdtXmlTextWriter writer, OdtWriterContext context, ListLevelFormat listLevelFormat, string tag)
        {
            string prefix = null;
            string suffix = null;
            string num = "";

            string format = listLevelFormat.NumberFormat;

            int indexPrefix = format.IndexOf("%");

            if (indexPrefix != -1)
            {
                var indexA = indexPrefix;

                if (format.Count(x => x == '%') != 1)
                {
                    indexA = format.LastIndexOf("%");
                    format = format.Substring(0, indexPrefix) + format.Substring(indexA);
                }

                prefix = format.Substring(0, indexPrefix);

                int i;

                for (i = indexPrefix + 1; i < format.Length; i++)
                {
                    var c = format[i];

                    if ((c < '0') || (c > '9'))
                    {
                        break;
                    }

                    num += c;
                }

                suffix = format.Substring(i);
            }

            var provider = listLevelFormat.provider;

            var textStyleName = context.CharacterFormatStyleNames.GetValueOrDefault(listLevelFormat.CharacterFormat);

            // num-format is taken from the provider's NumFmt.
            writer.StartElement(tag)
                .WithAttribute("text:level", listLevelFormat.Level + 1)
                .WithAttribute("text:style-name", textStyleName)
                .WithAttribute("style:num-prefix", prefix)
                .WithAttribute("style:num-format", provider.Item.NumFmt.FromNumberStyle())
                .WithAttribute("style:num-suffix", suffix);

            // Letter, roman and the other listed styles get num-letter-sync. Decimal styles get
            // text:display-levels equal to the count of '%' in the unmodified NumberFormat, for
            // example 2 for "%1.%2.".
            switch (provider.Item.NumFmt)
            {
                case NumberStyle.UpperLetter:
                case NumberStyle.LowerLetter:
                case NumberStyle.UpperRoman:
                case NumberStyle.LowerRoman:
                case NumberStyle.None:
                case NumberStyle.Chicago:
                case NumberStyle.JapaneseCounting:
                    writer.WithAttribute("style:num-letter-sync", "true");
                    break;

                case NumberStyle.Decimal:
                case NumberStyle.DecimalZero:
                    var numb = listLevelFormat.NumberFormat.Count(x => x == '%');
                    writer.WithAttribute("text:display-levels", numb, numb > 1);
                    break;
            }

            WriteListLevelProperties(writer, listLevelFormat);

            writer.EndElement();
        }

        private static void WriteListLevelStyleNumber(OdtXmlTextWriter writer, OdtWriterContext context, ListLevelFormat listLevelFormat)
        {
            WriteListLevelStyleNumber(writer, context, listLevelFormat, "text:list-level-style-number");
        }

        /// <summary>
        /// When IsOutline is true, every level is written as text:outline-level-style through the
        /// number writer, whatever its NumberStyle. Otherwise the level's NumberStyle picks the
        /// writer, and a style not listed in the switch writes nothing for that level.
        /// </summary>
        private static void WriteListStyle(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, ListStyle listStyle)
        {
            bool isOutline = listStyle.ListLevelFormats.IsOutline();

            var tag = isOutline ? "text:outline-style" : "text:list-style";

            // The display name falls back to the style name when ListName is null.
            writer.StartElement(tag)
                .WithAttribute("style:name", context.GetMappedStyleName(styleName))
                .WithAttribute("style:display-name", context.GetMappedStyleDisplayName(listStyle.ListName ?? styleName));

            for (int i = 0; i < listStyle.ListLevelFormats.Count; i++)
            {
                var listLevelFormat = listStyle.ListLevelFormats[i];

                if (isOutline)
                {
                    WriteListLevelStyleNumber(writer, context, listLevelFormat, "text:outline-level-style");
                }
                else
                {
                    switch (listLevelFormat.NumberStyle)
                    {
                        case NumberStyle.Decimal:
                        case NumberStyle.UpperRoman:
                        case NumberStyle.LowerRoman:
                        case NumberStyle.UpperLetter:
                        case NumberStyle.LowerLetter:
                        case NumberStyle.DecimalZero:
                        case NumberStyle.Chicago:
                        case NumberStyle.JapaneseCounting:
                            WriteListLevelStyleNumber(writer, context, listLevelFormat);
                            break;

                        case NumberStyle.Bullet:

                            if (listLevelFormat.BulletPicture == null)
                            {
                                WriteListLevelStyleBullet(writer, context, listLevelFormat);
                            }
                            else
                            {
                                WriteListLevelStyleImage(writer, context, listLevelFormat);
                            }

                            break;

                        case NumberStyle.None:
                            WriteListLevelStyleNone(writer, listLevelFormat);
                            break;
                    }
                }
            }

            writer.EndElement();
        }

        /// <summary>
        /// Records the mapped name in ListStyleNames before writing. It returns false without
        /// writing when the style is already recorded.
        /// </summary>
        private static bool WriteListStyleForContent(OdtXmlTextWriter writer, OdtWriterContext context, string styleName, ListStyle listStyle)
        {
            if (context.ListStyleNames.ContainsKey(listStyle))
            {
                return false;
            }

            context.ListStyleNames[listStyle] = context.GetMappedStyleName(styleName);

            WriteListStyle(writer, context, styleName, listStyle);

            return true;
        }

        /// <summary>
        /// Public entry point; a style already in ListStyleNames is skipped. Unnamed styles get a
        /// generated name from prefix and ListGeneratedNameIndex, which is incremented after use:
        /// prefix "T" with index 4 gives "TLFO4" and leaves the counter at 5.
        /// </summary>
        public static void WriteListStyle(OdtXmlTextWriter writer, OdtWriterContext context, ListStyle listStyle, string prefix = null)
        {
            if (context.ListStyleNames.ContainsKey(listStyle))
            {
                return;
            }

            var listLevelFormats = listStyle.ListLevelFormats;

            var styleName = string.IsNullOrEmpty(listStyle.Name) ?
                string.Format("{0}LFO{1}", prefix, context.ListGeneratedNameIndex++) : listStyle.Name;

            // Character styles are written before the list element, one per level that has
            // numbering and no picture. For example, style L1 at index 2 gets "Char_L1LVL3".
            for (int i = 0; i < listLevelFormats.Count; i++)
            {
                var listLevelFormat = listLevelFormats[i];

                if ((listLevelFormat.NumberStyle != NumberStyle.None) && (listLevelFormat.BulletPicture == null))
                {
                    var name = string.Format("Char_{0}LVL{1}", styleName, i + 1);

                    InlineStyleWriter.WriteCharacterStyle(writer, context, name, listLevelFormat.CharacterFormat, listLevelFormat.ParagraphFormat, true);
                }
            }

            WriteListStyleForContent(writer, context, styleName, listStyle);
        }
    }
}
