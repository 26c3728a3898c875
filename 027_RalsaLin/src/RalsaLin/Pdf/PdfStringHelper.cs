/*
 * Converts between PDF strings and .NET values. It handles dates in the D: form, GUIDs as 16 raw
 * bytes, and identifier display strings. It also decodes text from strings or streams, choosing
 * UTF-16BE when a byte order mark is present, and otherwise PDFDoc. Going the other way, it
 * encodes text as a literal string or, when long, as a Flate-compressed indirect stream.
 */
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;
using System;
using System.Collections.Generic;
using System.Text;

namespace RalsaLin.Pdf
{
    internal static class PdfStringHelper
    {
        /// <summary>
        /// The formats run from most to least precise. Only the first is used for writing, and all
        /// of them are tried when parsing.
        /// </summary>
        private static readonly string[] dateTimeFormats = new[]
        {
            "yyyyMMddHHmmssK",
            "yyyyMMddHHmmK",
            "yyyyMMddHHK",
            "yyyyMMddK",
            "yyyyMMK",
            "yyyyK"
        };

        private const string dateTimePrefix = "D:";
        private const string dateTimeSuffix = "'";

        private static readonly char[] trimEndChars = new[] { '\'' };

        public static DateTimeOffset? ToDate(this PdfString value)
        {
            DateTimeOffset result;

            if (!TryToDate(value, out result))
            {
                return null;
            }

            return result;
        }

        public static bool TryToDate(this PdfString value, out DateTimeOffset date)
        {
            // Anything of two bytes or fewer can hold at most the D: prefix and no date.
            if (value is null || value.Length <= 2)
            {
                date = default;
                return false;
            }

            var text = value.ToString(PdfEncoding.ASCII);

            if (!text.StartsWith(dateTimePrefix, StringComparison.Ordinal))
            {
                date = default;
                return false;
            }

            // The prefix and trailing apostrophes are dropped, and the remaining apostrophes
            // become colons. For example, "D:YYYYMMDDHHmmSS+01'00'" becomes
            // "YYYYMMDDHHmmSS+01:00", which the K specifier accepts.
            text = text.Substring(2).TrimEnd(trimEndChars).Replace('\'', ':');

            // "Z00:00" is cut to "Z", because K accepts a bare Z but not Z followed by an offset.
            if (text.EndsWith("Z00:00", StringComparison.Ordinal))
            {
                text = text.Substring(0, text.Length - 5);
            }

            // AssumeUniversal treats a date with no offset as UTC.
            return DateTimeOffset.TryParseExact(text, dateTimeFormats, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AssumeUniversal, out date);
        }

        public static PdfString ToPdfString(this DateTimeOffset? value)
        {
            if (value is null)
            {
                return null;
            }

            return value.GetValueOrDefault().ToPdfString();
        }

        public static PdfString ToPdfString(this DateTimeOffset value)
        {
            // K writes the offset as "+01:00". Swapping the colon and adding the suffix gives
            // "+01'00'", the form TryToDate reads back.
            return PdfString.Create(dateTimePrefix + value.ToString(dateTimeFormats[0], System.Globalization.CultureInfo.InvariantCulture).Replace(':', '\'') + dateTimeSuffix, PdfEncoding.ASCII, PdfStringForm.Literal);
        }

        public static Guid ToGuid(this PdfString value)
        {
            if (value is null)
            {
                return Guid.Empty;
            }

            var bytes = value.Value;

            // Only exactly 16 bytes form a GUID; any other length yields Guid.Empty.
            if (bytes.Count != 16)
            {
                return Guid.Empty;
            }

            // The bytes go through the Guid(byte[]) constructor, the inverse of ToByteArray, so
            // ToPdfString(Guid) round-trips.
            return new Guid(bytes.ToArray());
        }

        public static PdfString ToPdfString(this Guid value)
        {
            return PdfString.Create(PdfStringForm.Hexadecimal, value.ToByteArray());
        }

        public static string ToIdString(this PdfString value)
        {
            return "{" + value.ToInnerIdString() + "}";
        }

        /// <summary>
        /// When no GUID is obtained, the bytes are shown as dash-separated hex pairs, so 0x0A,0xFF
        /// becomes "0A-FF". Otherwise the GUID is printed in the hyphenated D format.
        /// </summary>
        private static string ToInnerIdString(this PdfString value)
        {
            var guid = value.ToGuid();

            if (guid == Guid.Empty)
            {
                var bytes = value.Value;

                return BitConverter.ToString(bytes.Array, bytes.Offset, bytes.Count);
            }

            return guid.ToString("D");
        }

        /// <summary>
        /// Streams are decoded before their text is read. Any type other than a string or a stream
        /// gives null.
        /// </summary>
        public static string ToText(this PdfBasicObject value)
        {
            if (value is null)
            {
                return null;
            }

            switch (value.ObjectType)
            {
                case PdfBasicObjectType.String:
                    return ((PdfString)value).Value.ToText();
                case PdfBasicObjectType.Stream:
                    return ((PdfStream)value).Decode().ToText();
                default:
                    return null;
            }
        }

        private static string ToText(this Binary.ByteArraySegment value)
        {
            PdfEncoding encoding = PdfEncoding.PDFDoc;
            var byteOrderMark = UTF16BEEncoding.ByteOrderMark;

            // Only a leading UTF-16BE byte order mark switches the encoding. Otherwise the bytes
            // are read as PDFDoc.
            if (value.Count >= 2 && value[0] == byteOrderMark[0] && value[1] == byteOrderMark[1])
            {
                encoding = PdfEncoding.UTF16BE;
            }

            return encoding.GetString(value);
        }

        /// <summary>
        /// With no encoding given, PDFDoc is used when it can represent the text, and UTF-16BE
        /// otherwise. An encoded result shorter than minCompressionSize bytes becomes a literal
        /// string; at the default of 256, 100 bytes gives a string and 300 bytes gives a stream.
        /// </summary>
        public static PdfBasicObject ToTextStringOrStream(this string value, PdfEncoding encoding = null, int minCompressionSize = 256)
        {
            if (encoding is null)
            {
                encoding = PdfEncoding.CanPdfDocEncode(value) ? (PdfEncoding)PdfEncoding.PDFDoc : PdfEncoding.UTF16BE;
            }

            var bytes = encoding.GetBytes(value);

            if (bytes.Length < minCompressionSize)
            {
                return PdfString.Create(PdfStringForm.Literal, bytes);
            }

            var stream = PdfStream.CreateIndirect();

            stream.Filters.AddFilter(Filters.PdfFilterType.FlateDecode);

            // Writing in the decoded state leaves the Flate filter to compress the data.
            using (var writeStream = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
            {
                writeStream.Write(bytes, 0, bytes.Length);
            }

            stream.DecodedLength = null;

            return stream;
        }
    }
}
