// The style attribute of the paragraphs, runs, text boxes and drawing groups of the HTML output,
// and the type of text form fields, used by HtmlBlockWriter and HtmlInlineWriter.
using System;
using System.Globalization;
using System.Text;
using RalsaLin.Document.Drawing;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.Html
{
    internal static class HtmlStyleWriter
    {
        /// <summary>
        /// The paragraph's spacing, indentation, alignment, line height, background, breaks and
        /// (when asked) borders. <paramref name="defaultSize"/> is the largest font size of the
        /// paragraph, which multiple line spacing is taken from (0 for single spacing).
        /// </summary>
        public static void WriteParagraphStyle(XWriter writer, ParagraphFormat format, bool writeBorders, bool ignoreSpaceAfter, double defaultSize, bool fixParagraphHeight)
        {
            var style = new StringBuilder();
            style.AppendFormat(CultureInfo.InvariantCulture, "margin-top:{0}pt;margin-bottom:{1}pt;", format.SpaceBefore, ignoreSpaceAfter ? 0 : format.SpaceAfter);
            if (format.LeftIndentation != 0)
                style.AppendFormat(CultureInfo.InvariantCulture, "margin-left:{0}pt;", format.LeftIndentation);
            if (format.RightIndentation != 0)
                style.AppendFormat(CultureInfo.InvariantCulture, "margin-right:{0}pt;", format.RightIndentation);
            if (format.SpecialIndentation != 0)
                style.AppendFormat(CultureInfo.InvariantCulture, "text-indent:{0}pt;", format.SpecialIndentation);

            switch (format.Alignment)
            {
                case HorizontalAlignment.Center:
                    style.Append("text-align:center;");
                    break;
                case HorizontalAlignment.Right:
                    style.Append("text-align:right;");
                    break;
                case HorizontalAlignment.Justify:
                    style.Append("text-align:justify;");
                    break;
            }

            switch (format.LineSpacingRule)
            {
                case LineSpacingRule.Multiple:
                    if (defaultSize > 0)
                        style.AppendFormat(CultureInfo.InvariantCulture, "line-height:{0}pt;", Math.Round(format.LineSpacing * defaultSize * 1.15, 2));
                    break;
                default:
                    style.AppendFormat(CultureInfo.InvariantCulture, "line-height:{0}pt;", format.LineSpacing);
                    break;
            }

            if (!format.BackgroundColor.IsEmpty)
                style.Append("background-color:#").Append(HtmlStyleUtility.ColorToRgbString(format.BackgroundColor)).Append(';');
            if (format.PageBreakBefore)
                style.Append("page-break-before:always;");
            if (format.KeepWithNext)
                style.Append("page-break-after:avoid;");
            if (format.KeepLinesTogether)
                style.Append("page-break-inside:avoid;");
            if (writeBorders)
                style.Append(HtmlStyleUtility.GetBordersStyle(format.Borders, null, true, true, true, true, true));
            if (fixParagraphHeight)
                style.Append("height:0;line-height:0;overflow:hidden;");

            writer.WriteAttribute("style", style.ToString());
        }

        /// <summary>
        /// The font, size, emphasis, colours and position of a run, where they differ from the
        /// document's default character format (which the body's style gives).
        /// </summary>
        public static void WriteRunStyle(XWriter writer, CharacterFormat format, CharacterFormat defaultFormat)
        {
            var style = new StringBuilder();
            if (!string.IsNullOrEmpty(format.FontName) && format.FontName != defaultFormat.FontName)
                style.Append("font-family:'").Append(format.FontName.Replace("'", string.Empty)).Append("';");
            if (format.Size != defaultFormat.Size)
                style.AppendFormat(CultureInfo.InvariantCulture, "font-size:{0}pt;", format.Size);
            if (format.Bold != defaultFormat.Bold)
                style.Append(format.Bold ? "font-weight:bold;" : "font-weight:normal;");
            if (format.Italic != defaultFormat.Italic)
                style.Append(format.Italic ? "font-style:italic;" : "font-style:normal;");

            bool underline = format.UnderlineStyle != UnderlineType.None;
            bool strike = format.Strikethrough || format.DoubleStrikethrough;
            if (underline || strike)
                style.Append("text-decoration:").Append(underline ? "underline" : string.Empty).Append(underline && strike ? " " : string.Empty).Append(strike ? "line-through" : string.Empty).Append(';');

            if (!format.FontColor.IsEmpty && !format.FontColor.IsAuto && format.FontColor != defaultFormat.FontColor)
                style.Append("color:#").Append(HtmlStyleUtility.ColorToRgbString(format.FontColor)).Append(';');
            Color background = !format.HighlightColor.IsEmpty ? format.HighlightColor : format.BackgroundColor;
            if (!background.IsEmpty && !background.IsAuto)
                style.Append("background-color:#").Append(HtmlStyleUtility.ColorToRgbString(background)).Append(';');

            if (format.Superscript)
                style.Append("vertical-align:super;");
            else if (format.Subscript)
                style.Append("vertical-align:sub;");
            if (format.SmallCaps)
                style.Append("font-variant:small-caps;");
            if (format.AllCaps)
                style.Append("text-transform:uppercase;");
            if (format.Spacing != 0)
                style.AppendFormat(CultureInfo.InvariantCulture, "letter-spacing:{0}pt;", format.Spacing);
            if (format.Hidden)
                style.Append("display:none;");

            if (style.Length > 0)
                writer.WriteAttribute("style", style.ToString());
        }

        /// <summary>
        /// The box of a text box: its size in pixels, fill, outline and inner margins; an inline box
        /// where its position cannot be given.
        /// </summary>
        public static void WriteTextBoxStyle(XWriter writer, TextBox textBox, int width, int height, bool isPicturePositioningSupported)
        {
            var style = new StringBuilder();
            style.AppendFormat(CultureInfo.InvariantCulture, "display:inline-block;width:{0}px;height:{1}px;", width, height);
            if (!isPicturePositioningSupported)
                style.Append("vertical-align:top;");

            SolidColorBrush fill = textBox.Fill as SolidColorBrush;
            if (fill != null && !fill.Color.IsEmpty)
                style.Append("background-color:#").Append(HtmlStyleUtility.ColorToRgbString(fill.Color)).Append(';');

            Pen outline = textBox.Outline;
            SolidColorBrush outlineFill = outline?.Fill as SolidColorBrush;
            if (outlineFill != null && !outlineFill.Color.IsEmpty)
                style.AppendFormat(CultureInfo.InvariantCulture, "border:{0}pt solid #{1};", outline.Width, HtmlStyleUtility.ColorToRgbString(outlineFill.Color));

            Padding margin = textBox.TextBoxFormat.InternalMargin;
            style.AppendFormat(CultureInfo.InvariantCulture, "padding:{0}pt {1}pt {2}pt {3}pt;overflow:hidden;", margin.Top, margin.Right, margin.Bottom, margin.Left);

            writer.WriteAttribute("style", style.ToString());
        }

        /// <summary>
        /// The box of a drawing group: its size, with the picture given as its background (the
        /// source comes from <paramref name="getBackgroundSource"/>, null when it has none).
        /// </summary>
        public static void WriteDivStyle(XWriter writer, Group group, Picture background, Func<Picture, string> getBackgroundSource)
        {
            var style = new StringBuilder();
            Size size = group.Layout.Size;
            style.AppendFormat(CultureInfo.InvariantCulture, "width:{0}pt;min-height:{1}pt;", size.Width, size.Height);
            string source = background == null ? null : getBackgroundSource(background);
            if (source != null)
                style.Append("background-image:").Append(source).Append(";background-size:100% 100%;background-repeat:no-repeat;");

            writer.WriteAttribute("style", style.ToString());
        }

        /// <summary>
        /// Writes the input type of a text form field and returns the format its value is written
        /// with (null when the value is written as it is).
        /// </summary>
        public static string WriteFormTextFieldType(XWriter writer, Field field)
        {
            var data = (FormTextData)field.FormData;
            switch (data.TextType)
            {
                case FormTextType.Number:
                case FormTextType.Calculation:
                    writer.WriteAttribute("type", "number");
                    return "G";
                case FormTextType.Date:
                case FormTextType.CurrentDate:
                    writer.WriteAttribute("type", "date");
                    return "yyyy-MM-dd";
                case FormTextType.CurrentTime:
                    writer.WriteAttribute("type", "time");
                    return "hh\\:mm";
                default:
                    writer.WriteAttribute("type", "text");
                    return null;
            }
        }
    }
}
