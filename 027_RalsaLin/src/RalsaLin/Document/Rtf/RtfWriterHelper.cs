/*
 * Prepares hyperlinks and binary data for RTF output. ConvertHyperlinkToField builds a hyperlink
 * field whose instruction text is the address followed by optional tip and frame switches, each
 * argument quoted when it holds whitespace, and whose result inlines are clones of the display
 * inlines. The other methods hex-encode a stream and compare doubles within a tolerance.
 */
using System;
using System.Globalization;
using System.IO;
using System.Text;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Provides helper methods for writing RTF documents.
    /// </summary>
    internal static class RtfWriterHelper
    {
        /// <summary>
        /// Twenty-four half-points is 12 points.
        /// </summary>
        public const int DefaultFontSizeInHalfPoints = 24;
        public const int DefaultCharset = 0;
        public const int DefaultLanguageID = 0;
        public const int DefaultEastAsianID = 0;

        public static Field ConvertHyperlinkToField(Hyperlink hyperlink)
        {
            Field field = new Field(hyperlink.Document, FieldType.Hyperlink, GetHyperlinkFieldInstructionText(hyperlink));
            foreach (Inline inline in hyperlink.DisplayInlines)
                field.ResultInlines.Add(inline.Clone(true));
            return field;
        }

        private static string GetHyperlinkFieldInstructionText(Hyperlink hyperlink)
        {
            StringBuilder instructionText = new StringBuilder();

            if (hyperlink.IsBookmarkLink)
                instructionText.Append(@" \l ");

            // For address my doc.rtf and tip Open, with no bookmark flag, the text becomes "my
            // doc.rtf" \o Open.
            instructionText.Append(QuoteFieldArgumentIfNeeded(hyperlink.Address));

            if (!string.IsNullOrEmpty(hyperlink.ScreenTip))
                instructionText.Append(@" \o " + QuoteFieldArgumentIfNeeded(hyperlink.ScreenTip));

            if (!string.IsNullOrEmpty(hyperlink.TargetFrame))
                instructionText.Append(@" \t " + QuoteFieldArgumentIfNeeded(hyperlink.TargetFrame));

            return instructionText.ToString();
        }

        private static string QuoteFieldArgumentIfNeeded(string argument)
        {
            bool needQuotes = false;
            StringBuilder quotedArgument = new StringBuilder();
            foreach (char ch in argument)
            {
                if (char.IsWhiteSpace(ch) && !needQuotes)
                {
                    needQuotes = true;
                    // Inserting at index 0 puts the opening quote before every character already
                    // copied, so it lands at the start however late the first whitespace appears;
                    // a"b c becomes "a\"b c".
                    quotedArgument.Insert(0, '"');
                }
                if (ch == '"' || ch == '\\')
                    quotedArgument.Append('\\');
                quotedArgument.Append(ch);
            }

            if (needQuotes)
                quotedArgument.Append('"');

            return quotedArgument.ToString();
        }

        public static string ConvertStreamToHexString(Stream stream)
        {
            int length = (int)stream.Length;
            // Reading starts at the beginning whatever the current position, and each byte yields
            // two lowercase hex digits, so the builder is sized to twice the length.
            stream.Seek(0, SeekOrigin.Begin);
            StringBuilder sb = new StringBuilder(length * 2);
            for (int i = 0; i < length; i++)
            {
                int value = stream.ReadByte();
                sb.Append(value.ToString("x2", CultureInfo.InvariantCulture));
            }
            return sb.ToString();
        }

        public static bool ValuesAreEqual(double val1, double val2)
        {
            // The tolerance is absolute, so 1.0 and 1.05 count as equal while 1.0 and 1.2 do not.
            return Math.Abs(val1 - val2) < 0.1;
        }
    }
}
