/*
 * A value describing Length characters of a paragraph's text starting at OffsetToFirstChar, with
 * its run type and properties; ToString cuts that span out of Paragraph.Text.
 */
using RalsaLin.Drawing;

namespace RalsaLin.Drawing.Text.Formatting
{
    internal readonly struct TextRun
    {
        public int OffsetToFirstChar { get; }
        public int Length { get; }
        public TextRunType RunType { get; }
        public TextRunProperties Properties { get; }
        public TextParagraph Paragraph { get; }

        internal TextRun(int offsetToFirstChar, int length, TextRunType runType, TextRunProperties properties, TextParagraph paragraph)
        {
            OffsetToFirstChar = offsetToFirstChar;
            Length = length;
            RunType = runType;
            Properties = properties;
            Paragraph = paragraph;
        }

        public override string ToString() => Paragraph.Text.Substring(OffsetToFirstChar, Length);
    }
}
