/*
 * Reads the encoding of an embedded Type 1 font program. The encoding is parsed on the first read
 * of Encoding and kept in a Defined field. Parsing reads the stream as ASCII and takes the text
 * from "/Encoding " up to the next " def". It collects each "dup code /name put" line into a
 * 256-slot table. If any such line exists, it builds a custom encoding; otherwise the bare word
 * StandardEncoding selects the predefined standard table.
 */
namespace RalsaLin.Pdf.Content.Text.FontPrograms
{
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Text;
    using System.Text.RegularExpressions;
    using Binary;
    using Pdf.Text;

    internal sealed class PdfType1FontProgram : PdfFontProgram
    {
        /// <summary>
        /// Matches a line of the form dup &lt;code&gt; /&lt;name&gt; put, bounded by carriage
        /// returns or the ends of the text. For example, "dup 65 /A put" yields code 65 and name A.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Regex encodingRegex = RegexHelper.Create("(?<=^|\\r)dup\\s+(?<code>\\d+)\\s*/(?<name>[\\w.]+)\\s+put(?=\\r|$)", RegexOptions.IgnoreCase | RegexOptions.Multiline | RegexOptions.CultureInvariant);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Defined<PdfSimpleFontEncoding> encoding;

        internal PdfType1FontProgram(Stream data)
            : base(data)
        {
        }

        public PdfSimpleFontEncoding Encoding
        {
            get
            {
                return this.encoding.IsDefined ? this.encoding : (this.encoding = ParseEncoding(this.Data));
            }
        }

        [SuppressMessage("Microsoft.Performance", "CA1806:DoNotIgnoreMethodResults")]
        private static PdfSimpleFontEncoding ParseEncoding(Stream data)
        {
            data.Position = 0;
            string str = new StreamReader(data, System.Text.Encoding.ASCII, false).ReadToEnd();
            int index = str.IndexOf("/Encoding ", StringComparison.Ordinal);
            if (index < 0)
                return null;

            index += "/Encoding ".Length;
            int end = str.IndexOf(" def", index, StringComparison.Ordinal);
            if (end < 0)
                return null;

            // The length end - index + 1 keeps the space that starts " def"; for example, index 10
            // and end 30 take 21 characters.
            str = str.Substring(index, end - index + 1);
            var differences = new ByteArrayRefSegment[256];
            bool modified = false;
            var arrayBuilder = new ByteArrayRefBuilder();
            foreach (Match match in encodingRegex.Matches(str))
            {
                modified = true;
                var group = match.Groups;
                // A code above 255 makes byte.Parse throw; a repeated code keeps the last name
                // given.
                differences[byte.Parse(group["code"].Value, CultureInfo.InvariantCulture)]
                    = PdfEncoding.ASCII.GetBytes(arrayBuilder, group["name"].Value);
            }

            if (modified)
            {
                return new PdfPredefinedSimpleFontEncoding(
                    PdfSimpleFontEncodingName.Unknown,
                    "Embedded Type1 font program encoding",
                    differences.Select(item => item.ArrayRef != null ? item.ToByteArraySegment() : PdfSimpleFontEncodings.NotDefGlyphName.Value).ToArray(),
                    false, null, null);
            }

            // Reached only when no dup lines matched. Any text other than StandardEncoding falls
            // through to a table where all 256 slots are NotDefGlyphName.
            if (str.Trim() == "StandardEncoding")
            {
                return PdfSimpleFontEncodings.Standard;
            }

            return new PdfPredefinedSimpleFontEncoding(
                PdfSimpleFontEncodingName.Unknown,
                "Embedded Type1 font program encoding",
                differences.Select(item => item.ArrayRef != null ? item.ToByteArraySegment() : PdfSimpleFontEncodings.NotDefGlyphName.Value).ToArray(),
                false, null, null);
        }
    }
}
