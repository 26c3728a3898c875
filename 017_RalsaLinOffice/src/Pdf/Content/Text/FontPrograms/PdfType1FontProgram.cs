/*
 * Extracts the /Encoding section of an embedded Type 1 font program as a simple font encoding,
 * parsed once and then cached. ParseEncoding reads the data as ASCII and cuts out the text after
 * "/Encoding " up to the next " def". It then collects every "dup code /name put" line into a
 * 256-slot table of glyph names.
 */
namespace RalsaLin.Office.Pdf.Content.Text.FontPrograms;

using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Binary;
using IO;
using Pdf.Text;

internal sealed class PdfType1FontProgram : PdfFontProgram
{   [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly Regex encodingRegex = RegexHelper.Create(@"(?<=^|\r)dup\s+(?<code>\d+)\s*/(?<name>[\w.]+)\s+put(?=\r|$)",
        RegexOptions.IgnoreCase | RegexOptions.Multiline | RegexOptions.CultureInvariant);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Defined<PdfSimpleFontEncoding> encoding;

    internal PdfType1FontProgram(Stream data)
        : base(data)
    {
    }

    public PdfSimpleFontEncoding Encoding
        => this.encoding.IsDefined ? (PdfSimpleFontEncoding)this.encoding :
            (PdfSimpleFontEncoding)(this.encoding = (Defined<PdfSimpleFontEncoding>)ParseEncoding(this.Data));

    private static PdfSimpleFontEncoding? ParseEncoding(Stream data)
    {
        data.Position = 0;
        var text = new StreamReader(data, System.Text.Encoding.ASCII, false).ReadToEnd();

        const string encodingPrefix = "/Encoding ";

        var start = text.IndexOf(encodingPrefix, StringComparison.Ordinal);
        // Without an /Encoding key there is no encoding to report, so null is returned.
        if (start < 0)
            return null;

        start += encodingPrefix.Length;

        const string encodingSuffix = " def";

        var length = text.IndexOf(encodingSuffix, start, StringComparison.Ordinal);
        if (length < 0)
            return null;

        // Keeps characters from after the prefix up to and including the one at the suffix
        // position. For example, a start of 10 with the suffix found at 30 gives 21 characters.
        text = text.Substring(start, length - start + 1);

        var codes = new ByteArrayRefSegment[256];
        var foundCodes = false;
        var builder = new ByteArrayRefBuilder();

        foreach (Match match in encodingRegex.Matches(text))
        {
            foundCodes = true;

            var groups = match.Groups;
            // byte.Parse throws on a code above 255, so codes always index inside the 256-slot
            // table.
            var code = byte.Parse(groups["code"].Value, CultureInfo.InvariantCulture);

            // A repeated code overwrites the glyph name stored earlier for that slot.
            codes[code] = PdfEncoding.ASCII.GetBytes(builder, groups["name"].Value);
        }

        // Slots never assigned become the .notdef glyph name. If no dup lines matched, text that
        // is just "StandardEncoding" gives the standard encoding, and anything else gives a table
        // of 256 .notdef entries.
        return foundCodes ?
            new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.Unknown,
                "Embedded Type1 font program encoding", codes
                    .Select(item => item.ArrayRef is not null ?
                        item.ToByteArraySegment() : PdfSimpleFontEncodings.NotDefGlyphName.Value)
                    .ToArray())
            :
            "StandardEncoding" == text.Trim() ?
                PdfSimpleFontEncodings.Standard
                :
                new PdfPredefinedSimpleFontEncoding(PdfSimpleFontEncodingName.Unknown,
                    "Embedded Type1 font program encoding", codes
                        .Select(item => item.ArrayRef is not null ?
                            item.ToByteArraySegment() : PdfSimpleFontEncodings.NotDefGlyphName.Value)
                        .ToArray());
    }
}
