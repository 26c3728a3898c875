/*
 * Reads ODF list and outline style elements into ListStyle objects by walking each element's
 * attributes and then its children. ReadListStyle and ReadOutlineStyle both begin with
 * ReadListStyleInit, which creates the style and stores it as context.LastListStyle. The per-level
 * readers then pick a level format from that style by text:level and store it as
 * context.LastListLevelFormat, which ReadListLevelProperties and ReadListLevelLabelAlignment go on
 * to modify. Because of this shared context state, a level reader must run inside its parent style
 * element, and the properties reader must run inside a level element. Finished styles go into
 * context.ListStyles and, through the public entry points, into the document's style collection.
 */
using System.Collections.Generic;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.OpenDocument.Styles;
using System.Linq;
using System;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class ListStyleReader
    {
        /// <summary>
        /// Creates the ListStyle for the current element from style:name and style:display-name and
        /// makes it the current style in the context. A later style with the same name replaces the
        /// earlier entry in context.ListStyles.
        /// </summary>
        private static void ReadListStyleInit(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            string displayName = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "style:name":
                        name = attribute.Value;
                        break;
                    case "style:display-name":
                        displayName = attribute.Value;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            // The name serves as both the constructor argument and Name. The display name becomes
            // ListName and stays null when the attribute is absent.
            var listStyle = new ListStyle(name, ListTemplateType.None)
            {
                Name = name,
                ListName = displayName,
            };

            // Indentation is cleared on every level, so levels the file never describes end up
            // with zero indents instead of whatever the constructor gave them. Level elements read
            // later set their own values.
            foreach (var listLevelFormat in listStyle.ListLevelFormats)
            {
                listLevelFormat.ParagraphFormat.LeftIndentationInternal = 0;
                listLevelFormat.ParagraphFormat.SpecialIndentationInternal = 0;
            }

            // Both assignments must happen before the children are read, because the level readers
            // fetch their target through LastListStyle.
            context.LastListStyle = listStyle;
            context.ListStyles[name] = listStyle;
        }

        /// <summary>
        /// Applies label-alignment positioning to the level chosen by the enclosing level reader.
        /// fo:text-indent is stored negated, so a hanging indent in the file becomes a positive
        /// special indentation here.
        /// </summary>
        static void ReadListLevelLabelAlignment(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var listLevelFormat = context.LastListLevelFormat;

            var paragraphFormat = listLevelFormat.ParagraphFormat;

            double listTabStopPosition = 0;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "fo:margin-left":
                        paragraphFormat.LeftIndentationInternal = attribute.Value.ToPoint();
                        break;
                    case "fo:text-indent":
                        paragraphFormat.SpecialIndentationInternal = -attribute.Value.ToPoint();
                        break;
                    case "text:label-followed-by":
                        listLevelFormat.TrailingCharacter = attribute.Value.ToTrailingCharacter();
                        break;
                    case "text:list-tab-stop-position":
                        listTabStopPosition = attribute.Value.ToPoint();
                        break;
                }
            }

            // The tab stop is subtracted after the loop, so attribute order does not matter.
            // Example: margin-left 36, text-indent -18 and tab stop 36 give left 36 - 36 = 0 and
            // special 18 - 36 = -18. A zero or missing tab stop leaves both values as read.
            if (listTabStopPosition != 0)
            {
                paragraphFormat.LeftIndentationInternal -= listTabStopPosition;
                paragraphFormat.SpecialIndentationInternal -= listTabStopPosition;
            }
        }

        /// <summary>
        /// Reads style:list-level-properties for the current level format. space-before sets the
        /// left indentation and min-label-width sets the special indentation; each is applied after
        /// the loop and only when present.
        /// </summary>
        static void ReadListLevelProperties(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var listLevelFormat = context.LastListLevelFormat;

            double? spaceBefore = null;
            double? minLabelWidth = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "fo:text-align":
                        listLevelFormat.Alignment = attribute.Value.ToHorizontalAlignment();
                        break;
                    case "text:space-before":
                        spaceBefore = attribute.Value.ToPoint();
                        break;
                    case "text:min-label-width":
                        minLabelWidth = attribute.Value.ToPoint();
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            if (spaceBefore.HasValue)
            {
                listLevelFormat.ParagraphFormat.LeftIndentationInternal = spaceBefore.Value;
            }

            if (minLabelWidth.HasValue)
            {
                listLevelFormat.ParagraphFormat.SpecialIndentation = minLabelWidth.Value;
            }

            // A label-alignment child is read afterwards and overwrites the indents set above
            // whenever it carries fo:margin-left or fo:text-indent, so its values take precedence
            // over space-before and min-label-width.
            foreach (var item in reader.ReadChildren())
            {
                if (item == "style:list-level-label-alignment")
                {
                    ReadListLevelLabelAlignment(reader, context);
                }
            }
        }

        /// <summary>
        /// Reads one text:list-level-style-number element. It finds the level format by text:level,
        /// sets its number style, and builds a number-format string with one %n placeholder per
        /// displayed level.
        /// </summary>
        private static void ReadListLevelNumberStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            int level = 0;

            string numberFormatText = null;
            string prefix = null;
            string suffix = null;
            int displayLevels = 1;

            CharacterFormatData characterFormatData = null;

            // text:style-name is resolved through context.TextStyles, so text styles must already
            // be read for the label to get character formatting. An unknown name leaves
            // characterFormatData null.
            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:level":
                        level = int.Parse(attribute.Value);
                        break;
                    case "style:num-format":
                        numberFormatText = attribute.Value;
                        break;
                    case "style:num-prefix":
                        prefix = attribute.Value;
                        break;
                    case "style:num-suffix":
                        suffix = attribute.Value;
                        break;
                    case "text:display-levels":
                        displayLevels = int.Parse(attribute.Value);
                        break;
                    case "text:style-name":
                        characterFormatData = context.TextStyles.GetValueOrDefault(attribute.Value)?.CharacterFormatData;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            // Only levels 1 to 9 map onto ListLevelFormats. Any other level, including 0 when
            // text:level is missing, returns before the children are read and leaves
            // LastListLevelFormat unchanged.
            if (level < 1 || level > 9)
            {
                return;
            }

            // text:level is one-based and the array is zero-based, so level 1 selects index 0.
            var format = context.LastListStyle.ListLevelFormats[level - 1];

            context.LastListLevelFormat = format;

            if (characterFormatData != null)
            {
                format.CharacterFormat.Data.Document = context.Document;
                format.CharacterFormat.SetData(characterFormatData);
            }

            // A level counts as unnumbered only when it has no number format and neither a prefix
            // nor a suffix. In that case NumberFormat keeps the null or empty text.
            if (string.IsNullOrEmpty(numberFormatText) && prefix == null && suffix == null)
            {
                format.NumberStyle = NumberStyle.None;
                format.NumberFormat = numberFormatText;
            }
            else
            {
                format.NumberStyle = numberFormatText.ToNumberStyle();

                // The lower displayed levels are appended first. Example: level 3, display-levels
                // 2, prefix "(" and suffix ")" give "%2." from the loop and "(%3)" from the last
                // step, so NumberFormat is "%2.(%3)". With display-levels 1 the loop does not run.
                var formatBuilder = new System.Text.StringBuilder();

                for (int i = 0; i < displayLevels - 1; i++)
                {
                    formatBuilder.Append(string.Format("%{0}.", level - displayLevels + i + 1));
                }

                formatBuilder.Append(string.Format("{0}%{1}{2}", prefix, level, suffix));

                format.NumberFormat = formatBuilder.ToString();
            }

            // Only the list-level-properties child is read, and it works on the format stored in
            // LastListLevelFormat above.
            foreach (var item in reader.ReadChildren())
            {
                if (item == "style:list-level-properties")
                {
                    ReadListLevelProperties(reader, context);
                }
            }
        }


        /// <summary>
        /// Reads one text:list-level-style-bullet element: the bullet text becomes NumberFormat and
        /// the number style is set to Bullet.
        /// </summary>
        private static void ReadListLevelBulletStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            int level = 0;
            string bullet = null;
            CharacterFormatData textProperties = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:level":
                        level = int.Parse(attribute.Value);
                        break;
                    case "text:bullet-char":
                        bullet = attribute.Value;
                        break;
                    case "text:style-name":
                        textProperties = context.TextStyles.GetValueOrDefault(attribute.Value)?.CharacterFormatData;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            if (level < 1 || level > 9)
            {
                return;
            }

            var format = context.LastListStyle.ListLevelFormats[level - 1];

            context.LastListLevelFormat = format;

            format.NumberFormat = bullet;
            format.NumberStyle = NumberStyle.Bullet;

            // Label text properties come from the inline style:text-properties child. The style
            // named by text:style-name is applied only when that child exists, by merging it into
            // the inline data before SetData.
            foreach (var item in reader.ReadChildren())
            {
                switch (item)
                {
                    case "style:text-properties":

                        bool? rSidContent;
                        var textProperties2 = InlineStyleReader.ReadTextProperties(reader, context, out rSidContent);

                        if (textProperties != null)
                        {
                            textProperties2.Merge(textProperties);
                        }

                        format.CharacterFormat.Data.Document = context.Document;

                        format.CharacterFormat.SetData(textProperties2);

                        break;

                    case "style:list-level-properties":
                        ReadListLevelProperties(reader, context);
                        break;
                }
            }
        }

        /// <summary>
        /// Reads one text:list-level-style-image element. The picture is looked up by xlink:href
        /// among the picture data the context holds. When found, it is wrapped in a Picture with an
        /// inline 9 by 9 layout; otherwise BulletPicture is set to null.
        /// </summary>
        private static void ReadListLevelImageStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            int level = 0;
            string href = null;

            CharacterFormatData textProperties = null;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:level":
                        level = int.Parse(attribute.Value);
                        break;
                    case "xlink:href":
                        href = attribute.Value;
                        break;
                    case "text:style-name":
                        textProperties = context.TextStyles.GetValueOrDefault(attribute.Value)?.CharacterFormatData;
                        break;
                    default:
                        attribute.Key.PrintSkippedAttributeInfo();
                        break;
                }
            }

            if (level < 1 || level > 9)
            {
                return;
            }

            // The level is still stored as a bullet level with "?" as its text, while
            // BulletPicture carries the image.
            string bullet = "?";

            PictureData pictureList;

            Picture picture = null;

            if (context.TryGetPictureData(href, out pictureList))
            {
                picture = new Picture(context.Document, pictureList)
                {
                    Layout = new InlineLayout(new Size(9, 9)),
                    AdjustValues = new Dictionary<string, double>()
                };
            }

            var format = context.LastListStyle.ListLevelFormats[level - 1];

            context.LastListLevelFormat = format;

            format.NumberFormat = bullet;
            format.NumberStyle = NumberStyle.Bullet;
            format.BulletPicture = picture;

            // Children are handled as in the bullet reader: inline text properties merged with the
            // named style, and list-level-properties.
            foreach (var item in reader.ReadChildren())
            {
                switch (item)
                {
                    case "style:text-properties":

                        bool? rSidContent;
                        var textProperties2 = InlineStyleReader.ReadTextProperties(reader, context, out rSidContent);

                        if (textProperties != null)
                        {
                            textProperties2.Merge(textProperties);
                        }

                        format.CharacterFormat.SetData(textProperties2);

                        break;

                    case "style:list-level-properties":
                        ReadListLevelProperties(reader, context);
                        break;
                }
            }
        }

        /// <summary>
        /// Reads one text:outline-level-style element much like the numbered-level reader, with two
        /// differences. num-format defaults to empty, and only an empty num-format makes the level
        /// unnumbered, so a prefix or suffix alone does not. Unlisted attributes and
        /// text:bullet-char are ignored without a notice.
        /// </summary>
        private static void ReadOutlineLevelStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            int level = 0;

            CharacterFormatData characterFormatData = null;

            string numberFormatText = string.Empty;

            string prefix = null;
            string suffix = null;
            int displayLevels = 1;

            foreach (var attribute in reader.GetAttributes())
            {
                switch (attribute.Key)
                {
                    case "text:level":
                        level = int.Parse(attribute.Value);
                        break;
                    case "style:num-format":
                        numberFormatText = attribute.Value;
                        break;
                    case "style:num-prefix":
                        prefix = attribute.Value;
                        break;
                    case "style:num-suffix":
                        suffix = attribute.Value;
                        break;
                    case "text:display-levels":
                        displayLevels = int.Parse(attribute.Value);
                        break;
                    case "text:style-name":
                        characterFormatData = context.TextStyles.GetValueOrDefault(attribute.Value)?.CharacterFormatData;
                        break;
                    case "text:bullet-char":
                        break;
                }
            }

            if (level < 1 || level > 9)
            {
                return;
            }

            var format = context.LastListStyle.ListLevelFormats[level - 1];

            context.LastListLevelFormat = format;

            if (characterFormatData != null)
            {
                format.CharacterFormat.Data.Document = context.Document;
                format.CharacterFormat.SetData(characterFormatData);
            }

            if (string.IsNullOrEmpty(numberFormatText))
            {
                format.NumberStyle = NumberStyle.None;
                format.NumberFormat = numberFormatText;
            }
            else
            {
                format.NumberStyle = numberFormatText.ToNumberStyle();

                var formatBuilder = new System.Text.StringBuilder();

                // Example: level 2, display-levels 2, no prefix and suffix "." give "%1." from the
                // loop and "%2." from the last step, so NumberFormat is "%1.%2.".
                for (int i = 0; i < displayLevels - 1; i++)
                {
                    formatBuilder.Append(string.Format("%{0}.", level - displayLevels + i + 1));
                }

                formatBuilder.Append(string.Format("{0}%{1}{2}", prefix, level, suffix));

                format.NumberFormat = formatBuilder.ToString();
            }

            foreach (var item in reader.ReadChildren())
            {
                if (item == "style:list-level-properties")
                {
                    ReadListLevelProperties(reader, context);
                }
            }
        }

        /// <summary>
        /// Reads text:outline-style. Only the first outline style read becomes
        /// context.OutlineStyle, but later ones are still added to the document's styles. Unlike
        /// ReadListStyle, the style is added without checking for an existing name.
        /// </summary>
        public static void ReadOutlineStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            ReadListStyleInit(reader, context);

            context.OutlineStyle = context.OutlineStyle ?? context.LastListStyle;

            foreach (var item in reader.ReadChildren())
            {
                if (item == "text:outline-level-style")
                {
                    ReadOutlineLevelStyle(reader, context);
                }
            }

            context.Document.Styles.Add(context.LastListStyle);
        }

        /// <summary>
        /// Reads text:list-style and passes each number, bullet or image level child to its reader;
        /// other children are not handled.
        /// </summary>
        public static void ReadListStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            ReadListStyleInit(reader, context);

            foreach (var item in reader.ReadChildren())
            {
                switch (item)
                {
                    case "text:list-level-style-number":
                        ReadListLevelNumberStyle(reader, context);
                        break;

                    case "text:list-level-style-bullet":
                        ReadListLevelBulletStyle(reader, context);
                        break;

                    case "text:list-level-style-image":
                        ReadListLevelImageStyle(reader, context);
                        break;
                }
            }

            // The style is added to the document only when no style with the same name, compared
            // case-insensitively, is already there. It stays registered in context.ListStyles
            // either way.
            if (!context.Document.Styles.Any(x => string.Equals(x.Name, context.LastListStyle.Name, StringComparison.InvariantCultureIgnoreCase)))
            {
                context.Document.Styles.Add(context.LastListStyle);
            }
        }
    }
}
