using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Text;

namespace RalsaLin.Office.Pdf;

using System;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Runtime.CompilerServices;

/// <summary>
/// Provides a set of extension methods for <see cref="PdfString"/> objects.
/// </summary>
internal static class PdfStringHelper
{
    /// <summary>
    /// PDF dates start with this prefix; the prefix is checked on read and added on write.
    /// </summary>
    private const string dateTimePrefix = "D:";
    private const string dateTimeSuffix = "'";

    /// <summary>
    /// The formats run from the longest to the shortest, so a date that leaves out trailing fields
    /// still parses. The first format is also the one used for writing.
    /// </summary>
    private static readonly string[] dateTimeFormats = new[]
    {
        @"yyyyMMddHHmmssK",
        @"yyyyMMddHHmmK",
        @"yyyyMMddHHK",
        @"yyyyMMddK",
        @"yyyyMMK",
        @"yyyyK",
    };

    /// <summary>
    /// PDF offsets may end in an apostrophe, as in "+01'00'". It is trimmed before the remaining
    /// apostrophes become colons.
    /// </summary>
    private static readonly char[] trimEndChars = new[] { '\'' };

    /// <summary>
    /// Converts a value to a <see cref="DateTimeOffset"/> structure that represents the date and time of a PDF.
    /// </summary>
    [return: NotNullIfNotNull("value")]
    public static DateTimeOffset? ToDate([NotNullIfNotNull("value")] this PdfString? value)
    {
        return value.TryToDate(out DateTimeOffset date) ? date : (DateTimeOffset?)null;
    }

    /// <summary>
    /// Tries to convert a value to a <see cref="DateTimeOffset"/> structure that represents the date and time of a PDF.
    /// </summary>
    [return: NotNullIfNotNull("date")]
    public static bool TryToDate([NotNullIfNotNull("value")] this PdfString? value, out DateTimeOffset date)
    {
        // Two characters would hold no more than the prefix, so a string that short can never hold
        // a date.
        if (value is null || value.Length <= 2)
        {
            date = default(DateTimeOffset);
            return false;
        }

        string text = value.ToString(PdfEncoding.ASCII);
        if (!text.StartsWith(dateTimePrefix, StringComparison.Ordinal))
        {
            date = default(DateTimeOffset);
            return false;
        }

        // An offset of "+01'00'" becomes "+01:00", which the K specifier accepts.
        text = text.Substring(2).TrimEnd(trimEndChars).Replace('\'', ':');

        // A "Z" followed by an offset is cut back to a bare "Z", because K would reject the
        // combined form. Dropping five characters turns "...Z00:00" into "...Z".
        if (text.EndsWith("Z00:00", StringComparison.Ordinal))
        {
            text = text.Substring(0, text.Length - 5);
        }

        // AssumeUniversal means a date with no offset is read as UTC rather than as local time.
        return DateTimeOffset.TryParseExact(
            text, dateTimeFormats, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal, out date);
    }

    /// <summary>
    /// Converts a <see cref="DateTimeOffset"/> structure to a <see cref="PdfString"/> object.
    /// </summary>
    public static PdfString ToPdfString(this DateTimeOffset? value)
    {
        return value.HasValue ? value.GetValueOrDefault().ToPdfString() : null!;
    }

    /// <summary>
    /// Converts a <see cref="DateTimeOffset"/> structure to a <see cref="PdfString"/> object.
    /// </summary>
    public static PdfString ToPdfString(this DateTimeOffset value)
    {
        // The first format is used with colons turned into apostrophes. For example, +02:00 is
        // written as D:20240102030405+02'00'.
        return PdfString.Create(
            dateTimePrefix + value.ToString(dateTimeFormats[0], CultureInfo.InvariantCulture).Replace(':', '\'') + dateTimeSuffix,
            PdfEncoding.ASCII, PdfStringForm.Literal);
    }

    /// <summary>
    /// Converts a value to a <see cref="Guid"/> structure.
    /// </summary>
    public static Guid ToGuid([NotNullIfNotNull("value")] this PdfString? value)
    {
        if (value is null)
        {
            return Guid.Empty;
        }

        var valueArray = value.Value;
        // Only a string of exactly 16 bytes converts; any other length gives Guid.Empty.
        if (valueArray.Count != 16)
        {
            return Guid.Empty;
        }

        return new Guid(valueArray.ToArray());
    }

    /// <summary>
    /// Converts a value to a <see cref="PdfString"/> object.
    /// </summary>
    public static PdfString ToPdfString(this Guid value)
    {
        return PdfString.Create(PdfStringForm.Hexadecimal, value.ToByteArray());
    }

    /// <summary>
    /// Converts a value to a file identifier.
    /// </summary>
    public static string ToIdString(this PdfString value)
    {
        return '{' + value.ToInnerIdString() + '}';
    }

    private static string ToInnerIdString(this PdfString? value)
    {
        var guid = value.ToGuid();
        // Guid.Empty also stands for "not a GUID", so a 16-byte all-zero ID is written as hex
        // bytes too. When value is null, the call below throws.
        if (guid == Guid.Empty)
        {
            var valueArray = value!.Value;
            // The result is dash-separated hex pairs, such as "0A-1B-2C".
            return BitConverter.ToString(valueArray.Array!, valueArray.Offset, valueArray.Count);
        }

        return guid.ToString("D");
    }

    /// <summary>
    /// Converts a value to a text PDF variable. Encoding is detected automatically on decoding.
    /// </summary>
    /// <returns>The <see cref="string"/> corresponded to <see cref="value" />.
    /// If the <see cref="PdfObjectType" /> value of the <see cref="PdfObject.ObjectType" /> property
    /// is not <see cref="PdfBasicObjectType.String"/> nor <see cref="PdfBasicObjectType.Stream"/>,
    /// this method returns <see langword="null" />.</returns>
    public static string? ToText([NotNullIfNotNull("value")] this PdfBasicObject? value)
    {
        if (value is null)
        {
            return null;
        }

        switch (value.ObjectType)
        {
            case PdfBasicObjectType.String:
                return ToText(((PdfString)value).Value);

            case PdfBasicObjectType.Stream:
                return ToText(((PdfStream)value).Decode());

            default:
                return null;
        }
    }

    private static string ToText(this ByteArraySegment value)
    {
        PdfEncoding encoding;
        byte[] utf16BEbom = UTF16BEEncoding.ByteOrderMark;
        // A string is read as UTF-16BE only when it starts with that byte order mark; anything
        // else is read as PDFDocEncoding.
        if (value.Count >= 2 && value[0] == utf16BEbom[0] && value[1] == utf16BEbom[1])
        {
            encoding = PdfEncoding.UTF16BE;
        }
        else
        {
            encoding = PdfEncoding.PDFDoc;
        }

        return encoding.GetString(value);
    }

    /// <summary>
    /// Converts a <see cref="string"/> to <see cref="PdfString"/> or, when appropriate, to a compressed <see cref="PdfStream"/>.
    /// </summary>
    public static PdfBasicObject ToTextStringOrStream(
        this string value, PdfEncoding? encoding = null, int minCompressionSize = 256)
    {
        if (encoding is null)
        {
            // PDFDocEncoding is preferred because it takes one byte per character; UTF-16BE is the
            // fallback for text it cannot hold.
            encoding = PdfEncoding.CanPdfDocEncode(value)
                ? PdfEncoding.PDFDoc
                : PdfEncoding.UTF16BE;
        }

        byte[] valueText = encoding.GetBytes(value);
        // Text below the threshold stays an inline literal string. Text at or above it becomes a
        // Flate-compressed indirect stream.
        if (valueText.Length < minCompressionSize)
        {
            return PdfString.Create(PdfStringForm.Literal, valueText);
        }

        var stream = PdfStream.CreateIndirect();
        stream.Filters.AddFilter(PdfFilterType.FlateDecode);
        using (var valueStream = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
        {
            valueStream.Write(valueText, 0, valueText.Length);
        }

        // The decoded length is cleared after writing so that no stale value stays in the stream.
        stream.DecodedLength = null;
        return stream;
    }
}
