/*
 * Converts structured MIME header bodies between raw text and typed header objects. `Deserialize`
 * reads from a `Reader` into a `HeaderStructure` subtype. `Serialize` writes the object to a
 * `Stream`, folding lines as it goes, and `Format` renders it as one unfolded string. Each public
 * method switches on a header id and hands off to a private per-header routine. The Content-Type
 * and Content-Disposition parsers share `ReadParameter` for `;name=value` pairs and record, for
 * each parameter, how many reader positions it consumed. The writers pass a column count
 * (`lineOffset`) by value into `HeaderSerializer` calls that advance it by reference.
 */
namespace RalsaLin.Office.Mime.Serialization;

using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using HeaderStructures;

/// <summary>
/// Holds no fields, so every call works only on the arguments passed in.
/// </summary>
internal static class HeaderStructureSerializer
{
    #region Private static methods.

    /// <summary>
    /// Used as the output formatter of the Content-Type `protocol` parameter, quoting the value
    /// under header-parameter token rules.
    /// </summary>
    private static string ProtocolFormatter(string value)
    {
        return CharProcessor.Quote(value, TokenType.HeaderParameter, false);
    }

    /// <summary>
    /// Boundary values are quoted under atom rules, unlike `protocol` and `filename`, which use
    /// header-parameter rules.
    /// </summary>
    private static string BoundaryFormatter(string value)
    {
        return CharProcessor.Quote(value, TokenType.Atom, false);
    }

    private static string FileNameFormatter(string value)
    {
        return CharProcessor.Quote(value, TokenType.HeaderParameter, false);
    }

    /// <summary>
    /// Expects the reader to sit on the `;` that opens a parameter. It returns false when it is not
    /// there, when input ends right after the `;` or after the whitespace that follows, or when
    /// reading the name hits end of stream. On success the reader rests after the whitespace and
    /// comments that follow the value, normally on the next `;` or at the end. The optional token
    /// type overrides the rule used for unquoted values.
    /// </summary>
    private static bool ReadParameter(
        Reader input,
        out string name,
        out string value,
        TokenType? valueTokenType = null)
    {
        name = null;
        value = null;

        // Callers loop until this returns false, so trailing text that does not start with `;`
        // ends parameter parsing without an error and is left unread.
        if (input.Current != ';')
        {
            return false;
        }

        if (!input.ReadNext())
        {
            return false;
        }

        CharProcessor.SkipLineBreakWhitespaceAndComment(input, false);

        if (input.Current < 0)
        {
            return false;
        }

        # region Read name.

        var builder = new StringBuilder();
        try
        {
            CharProcessor.ReadToken(input, builder, TokenType.HeaderParameter, true, true);
        }
        catch (EndOfStreamException)
        {
            return false;
        }

        CharProcessor.SkipWhitespaceAndComment(input, true);

        name = builder.ToString();

        // Accepts `:` as well as `=` between name and value; any other character is a format error
        // rather than a stop.
        if (input.Current != '=' && input.Current != ':')
        {
            throw new FormatException("Invalid header parameter separator char.");
        }

        input.ReadNext();

        CharProcessor.SkipWhitespaceAndComment(input, true);

        # endregion

        # region Read value.

        builder = new StringBuilder();
        try
        {
            // A value that opens with a double quote is unquoted; any other value is read as a
            // bare token.
            if (input.Current == '"')
            {
                CharProcessor.Unquote(input, builder, false, false);
            }
            else
            {
                // The `boundary` check is an exact, case-sensitive match, so a parameter named
                // `Boundary` is read with header-parameter rules.
                CharProcessor.ReadToken(
                    input,
                    builder,
                    valueTokenType ?? (name == "boundary" ? TokenType.Boundary : TokenType.HeaderParameter),
                    false,
                    false);
            }
        }
        catch (FormatException)
        {
            // Some mailers write an unreadable charset value, so fall back to UTF-8 and skip to the next parameter.
            if (name.Equals("charset", StringComparison.OrdinalIgnoreCase))
            {
                builder = new StringBuilder("UTF-8");

                // Skips ahead to the next `;` or the end, so the caller's next `ReadParameter`
                // call starts on a separator; the unreadable text is discarded.
                do
                {
                    if (!input.ReadNext())
                    {
                        break;
                    }
                } while (input.Current != ';');
            }
            else
            {
                throw;
            }
        }

        CharProcessor.SkipWhitespaceAndComment(input, false);

        value = builder.ToString();

        return true;

        # endregion
    }

    /// <summary>
    /// Writes a space and then the value as ASCII bytes in one piece, with no folding; it neither
    /// reads nor updates any column count.
    /// </summary>
    private static void SerializeString(string value, Stream output)
    {
        var buffer = Office.Util.ToAscii(value);

        output.WriteByte((byte)' ');
        output.Write(buffer, 0, buffer.Length);
    }

    # region Content-Type, Content-Disposition.

    /// <summary>
    /// Writes a `;` before each part that has a predecessor, then the part's text with a leading
    /// space through `WriteLine`, which folds according to the running `lineOffset`. That offset is
    /// a local copy, so the caller's count is not advanced.
    /// </summary>
    private static void SerializeStructureParts(HeaderStructure structure, Stream output, int lineOffset)
    {
        foreach (IHeaderBodyPart p in structure.Parts)
        {
            if (p.Previous != null)
            {
                output.WriteByte((byte)';');
                lineOffset++;
            }

            HeaderSerializer.WriteLine(" " + p, output, ref lineOffset);
        }
    }

    /// <summary>
    /// Joins each part's text with `"; "`. Parts that print as `text/plain` and `charset=utf-8`
    /// give `text/plain; charset=utf-8`.
    /// </summary>
    private static string FormatStructureParts(HeaderStructure structure)
    {
        var builder = new StringBuilder();
        foreach (IHeaderBodyPart p in structure.Parts)
        {
            if (builder.Length > 0)
            {
                builder.Append("; ");
            }

            builder.Append(p);
        }

        return builder.ToString();
    }

    /// <summary>
    /// Clears the existing parts first, so parsing again replaces earlier content instead of
    /// appending to it.
    /// </summary>
    private static void DeserializeContentType(ContentType structure, Reader input)
    {
        structure.Parts.Clear();

        // type "/" subtype

        var builder = new StringBuilder();

        CharProcessor.SkipWhitespaceAndComment(input, true);

        CharProcessor.ReadToken(input, builder, TokenType.Atom, false, true);
        // When the type token is followed by a backslash and then `/`, token reading continues
        // from the slash into the same builder. The backslash itself is never appended.
        if (input.Current == '\\' && input.ReadNext())
        {
            // Broken encoding.
            if (input.Current == '/')
            {
                CharProcessor.ReadToken(input, builder, TokenType.Atom, false, true);
            }
        }

        CharProcessor.SkipWhitespaceAndComment(input, false);

        // Media type is mandatory, but we may have "realtext" value here, so handle this case.
        MediaType? mediaType = null;
        // Captured after the whitespace following the type and before any parameter. This reader
        // index is what the media-type part receives.
        int startOffset = input.Index;
        try
        {
            // An unparseable type such as `realtext` makes the constructor throw
            // `ArgumentException`. The exception is swallowed and the media type stays unset until
            // after the parameters are read.
            mediaType = new MediaType(builder.ToString());
        }
        catch (ArgumentException)
        {
        }

        // parameters
        while (true)
        {
            // Each parameter records `input.Index - parameterStartOffset`, the number of positions
            // it consumed, including the leading `;` and any trailing whitespace.
            int parameterStartOffset = input.Index;
            if (!ReadParameter(input, out string name, out string value, null))
            {
                break;
            }

            // Lowercasing makes the recognised names case-insensitive. The original spelling is
            // still stored as the parameter name.
            switch (name.ToLowerInvariant())
            {
                case "charset":
                    // A `binary` charset is dropped entirely: no charset is set and no part is
                    // added for it.
                    if (value.Equals("binary", StringComparison.OrdinalIgnoreCase))
                    {
                        continue;
                    }

                    structure.UpdateCharset(new HeaderBodyParameter<System.Text.Encoding>(
                        name,
                        EncodingProvider.GetEncoding(value, true),
                        input.Index - parameterStartOffset,
                        Util.GetEncodingName));
                    break;
                case "boundary":
                    structure.UpdateBoundary(
                        new HeaderBodyParameter<string>(name, value, input.Index - parameterStartOffset, BoundaryFormatter));
                    break;
                case "name":
                    structure.UpdateName(
                        new HeaderBodyParameter<string>(name, value, input.Index - parameterStartOffset));

                    break;
                case "protocol":
                    structure.UpdateProtocol(new HeaderBodyParameter<string>(
                        name,
                        value,
                        input.Index - parameterStartOffset,
                        ProtocolFormatter));
                    break;
                default:
                    // Unrecognised parameters are kept as plain string parameters, appended in
                    // input order.
                    structure.Parts.Add(new HeaderBodyParameter<string>(name, value, input.Index - parameterStartOffset));
                    break;
            }
        }

        // This must run after the loop because it reads `Name`, which only the `name` parameter
        // sets. For example, `realtext; name=a.pdf` takes its media type from the lookup on
        // `a.pdf`, while `realtext` with no name becomes application/octet-stream.
        if (!mediaType.HasValue)
        {
            if (!String.IsNullOrEmpty(structure.Name))
            {
                mediaType = MediaTypes.GetMediaType(structure.Name);
            }
            else
            {
                mediaType = MediaTypes.ApplicationOctetStream;
            }
        }

        structure.UpdateMediaType(new HeaderBodyPart<MediaType>(mediaType.Value, startOffset));
    }

    /// <summary>
    /// Follows the same steps as Content-Type: clear the parts, read one atom as the disposition
    /// type, then loop over parameters. Unquoted values use `UnquotedHeaderParameter` rules, so the
    /// boundary special case in `ReadParameter` never applies here.
    /// </summary>
    private static void DeserializeContentDisposition(ContentDisposition structure, Reader input)
    {
        structure.Parts.Clear();

        // disposition-type

        var builder = new StringBuilder();

        CharProcessor.SkipWhitespaceAndComment(input, true);

        CharProcessor.ReadToken(input, builder, TokenType.Atom, false, true);

        CharProcessor.SkipWhitespaceAndComment(input, false);

        // Unlike the media type, the disposition type records the reader index after the
        // whitespace that follows it.
        structure.UpdateDispositionType(new HeaderBodyPart<string>(builder.ToString(), input.Index));

        // parameters
        while (true)
        {
            int parameterStartOffset = input.Index;
            if (!ReadParameter(input, out string name, out string value, TokenType.UnquotedHeaderParameter))
            {
                break;
            }

            switch (name.ToLowerInvariant())
            {
                case "filename":
                    structure.UpdateFileName(new HeaderBodyParameter<string>(
                        name,
                        value,
                        input.Index - parameterStartOffset,
                        FileNameFormatter));
                    break;
                case "creation-date":
                    // Creation, modification and read dates are parsed with
                    // `DateTimeSerializer.Deserialize` and written back quoted through
                    // `FormatQuoted`.
                    structure.UpdateCreationDate(new HeaderBodyParameter<DateTime>(
                        name,
                        DateTimeSerializer.Deserialize(value),
                        input.Index - parameterStartOffset,
                        DateTimeSerializer.FormatQuoted));

                    break;
                case "modification-date":
                    structure.UpdateModificationDate(new HeaderBodyParameter<DateTime>(
                        name,
                        DateTimeSerializer.Deserialize(value),
                        input.Index - parameterStartOffset,
                        DateTimeSerializer.FormatQuoted));

                    break;
                case "read-date":
                    structure.UpdateReadDate(new HeaderBodyParameter<DateTime>(
                        name,
                        DateTimeSerializer.Deserialize(value),
                        input.Index - parameterStartOffset,
                        DateTimeSerializer.FormatQuoted));

                    break;
                case "size":
                    // A size that is not an invariant-culture integer is skipped, so no size and
                    // no extra part is stored for it.
                    if (!int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out int size))
                    {
                        continue;
                    }

                    structure.UpdateSize(new HeaderBodyParameter<int>(
                        name,
                        size,
                        input.Index - parameterStartOffset,
                        str => str.ToString(CultureInfo.InvariantCulture)));

                    break;
                default:
                    structure.Parts.Add(new HeaderBodyParameter<string>(name, value, input.Index - parameterStartOffset));
                    break;
            }
        }
    }

    /// <summary>
    /// Matches `SerializeStructureParts` except for the `filename` parameter, which always starts a
    /// new line. Only a parameter whose stored name is exactly `filename` gets this; a parsed
    /// `FileName` goes through the generic path.
    /// </summary>
    private static void SerializeContentDisposition(HeaderStructure structure, Stream output, int lineOffset)
    {
        foreach (IHeaderBodyPart p in structure.Parts)
        {
            if (p.Previous != null)
            {
                output.WriteByte((byte)';');
                lineOffset++;
            }

            // Special formatting for filename parameter.
            if (p is HeaderBodyParameter<string> bodyParameter && bodyParameter.Name == "filename")
            {
                // After the `;`, a CRLF ends the line and the column resets to 0. The space
                // written next makes the new line a folded continuation of the header.
                output.Write(CharProcessor.CrLf, 0, 2);
                lineOffset = 0;

                HeaderSerializer.WriteLine(" filename=", output, ref lineOffset);
                // The file name is encoded with the owning header's body charset. It passes
                // `int.MaxValue` where Keywords passes 78.
                HeaderSerializer.Encode(bodyParameter.Value, output, structure.Parent.BodyCharset, true, ref lineOffset, int.MaxValue);
            }
            else
            {
                HeaderSerializer.WriteLine(" " + p, output, ref lineOffset);
            }
        }
    }

    #endregion

    /// <summary>
    /// Reads a single atom and maps it through `TransferEncoding.ParseEncodingType`; anything after
    /// that atom is left unread.
    /// </summary>
    private static void DeserializeContentTransferEncoding(ContentTransferEncoding structure, Reader input)
    {
        var builder = new StringBuilder();

        CharProcessor.SkipWhitespaceAndComment(input, true);

        CharProcessor.ReadToken(input, builder, TokenType.Atom, false, true);

        structure.UpdateValue(TransferEncoding.ParseEncodingType(builder.ToString()));
    }

    /// <summary>
    /// Used for Message-ID, Resent-Message-ID and Return-Path, which are read by
    /// `AddressSerializer.DeserializeId` rather than by the raw reader used for Content-ID.
    /// </summary>
    private static void DeserializeId(Id structure, Reader input)
    {
        structure.UpdateValue(AddressSerializer.DeserializeId(input, false));
    }

    /// <summary>
    /// Takes the whole remaining input as the value, dropping one enclosing pair of angle brackets
    /// if present. An empty remainder is rejected.
    /// </summary>
    private static void DeserializeContentId(Id structure, Reader input)
    {
        var builder = new StringBuilder();

        while (input.Current >= 0)
        {
            builder.Append((char)input.Current);

            input.ReadNext();
        }

        // The check runs on the raw text, so input made only of spaces passes it.
        if (builder.Length == 0)
        {
            throw new FormatException("Content-ID value cannot be null.");
        }

        string value = builder.ToString();
        string trimmed = value.Trim();
        // The trimmed text is kept only when it is bracketed. ` <a@b> ` becomes `a@b`, but ` a@b `
        // is stored untrimmed as ` a@b `.
        if (trimmed.Length >= 2 && trimmed[0] == '<' && trimmed[trimmed.Length - 1] == '>')
        {
            value = trimmed.Substring(1, trimmed.Length - 2);
        }

        structure.UpdateValue(value);
    }

    /// <summary>
    /// Every id kind is written with exactly one pair of angle brackets, which matches the
    /// Content-ID parser stripping one pair.
    /// </summary>
    private static string FormatId(string value)
    {
        return '<' + value + '>';
    }

    /// <summary>
    /// Each pass skips whitespace and comments and at most one comma, then stops at end of input.
    /// The list replaces `Items` only after every id has been read, so a failing id leaves the old
    /// items untouched.
    /// </summary>
    private static void DeserializeIdCollection(StringList structure, Reader input)
    {
        var list = new List<string>();
        while (true)
        {
            CharProcessor.SkipWhitespaceAndComment(input, false);

            if (input.Current == ',')
            {
                input.ReadNext();
            }

            if (input.Current < 0)
            {
                break;
            }

            list.Add(AddressSerializer.DeserializeId(input, false));
        }

        structure.Items.Update(list);
    }

    private static void SerializeIdCollection(StringList structure, Stream output, int lineOffset)
    {
        for (int i = 0; i < structure.Items.Count; i++)
        {
            // Ids are separated only by the leading space of each line; no commas are written.
            HeaderSerializer.WriteLine(" <" + structure.Items[i] + ">", output, ref lineOffset);
        }
    }

    /// <summary>
    /// Produces `&lt;a&gt; &lt;b&gt;` for items `a` and `b`, and an empty string for no items.
    /// </summary>
    private static string FormatIdCollection(StringList structure)
    {
        var builder = new StringBuilder();
        for (int i = 0; i < structure.Items.Count; i++)
        {
            if (i == 0)
            {
                builder.Append('<');
            }
            else
            {
                builder.Append(" <");
            }

            builder.Append(structure.Items[i]);
            builder.Append('>');
        }

        return builder.ToString();
    }

    /// <summary>
    /// Keywords are phrase tokens separated by commas. Empty input gives an empty list, a trailing
    /// comma is tolerated (`a,` gives `[a]`), and any other character after a keyword throws
    /// `FormatException`.
    /// </summary>
    private static void DeserializeKeywords(StringList structure, Reader input)
    {
        var list = new List<string>();
        while (true)
        {
            CharProcessor.SkipWhitespace(input, false);

            if (input.Current < 0)
            {
                break;
            }

            var builder = new StringBuilder();

            CharProcessor.ReadToken(input, builder, TokenType.Phrase, false, true);

            list.Add(builder.ToString());

            CharProcessor.SkipWhitespace(input, false);

            if (input.Current < 0)
            {
                break;
            }
            else if (input.Current == ',')
            {
                input.ReadNext();
                continue;
            }

            throw new FormatException("Invalid keyword separator char.");
        }

        structure.Items.Update(list);
    }

    /// <summary>
    /// A comma follows each keyword except the first. If the column is past 78 after that comma, a
    /// CRLF starts a new line. The space written next then acts as the continuation indent.
    /// </summary>
    private static void SerializeKeywords(StringList structure, Stream output, int lineOffset)
    {
        for (int i = 0; i < structure.Items.Count; i++)
        {
            if (i > 0)
            {
                output.WriteByte((byte)',');
                lineOffset++;

                if (lineOffset > 78)
                {
                    output.Write(CharProcessor.CrLf, 0, 2);
                    lineOffset = 0;
                }
            }

            output.WriteByte((byte)' ');
            lineOffset++;

            // Each keyword is encoded with the body charset and a line limit of 78.
            HeaderSerializer.Encode(structure.Items[i], output, structure.Parent.BodyCharset, true, ref lineOffset, 78);
        }
    }

    private static string FormatKeywords(StringList structure)
    {
        var builder = new StringBuilder();
        for (int i = 0; i < structure.Items.Count; i++)
        {
            if (i > 0)
            {
                builder.Append(", ");
            }

            // Each keyword is quoted under phrase rules, so items containing separators stay
            // readable when the string is parsed again.
            builder.Append(CharProcessor.Quote(structure.Items[i], TokenType.Phrase, false));
        }

        return builder.ToString();
    }

    # region Received.

    /// <summary>
    /// Everything before the first `;` becomes the value exactly as read, with no trimming.
    /// Reaching end of input before a `;` throws through `ThrowEndOfStream`.
    /// </summary>
    private static void DeserializeReceived(Received structure, Reader input)
    {
        bool foundDateSep = false;
        var nameBuilder = new StringBuilder();
        while (!foundDateSep)
        {
            switch (input.Current)
            {
                case -1:
                    CharProcessor.ThrowEndOfStream();
                    break;
                case ';':
                    input.ReadNext();
                    foundDateSep = true;
                    break;
                default:
                    nameBuilder.Append((char)input.Current);
                    input.ReadNext();
                    break;
            }
        }

        structure.UpdateValue(new HeaderBodyPart<string>(nameBuilder.ToString(), input.Index));

        // Captured before whitespace is skipped, so the date's recorded length includes the
        // whitespace after the `;`.
        int dateStartOffset = input.Index;
        CharProcessor.SkipWhitespaceAndComment(input, true);

        DateTime date = DateTimeSerializer.Deserialize(input);

        structure.UpdateDate(new HeaderBodyPart<DateTime>(date, input.Index - dateStartOffset, DateTimeSerializer.FormatUnquoted));
    }

    private static void SerializeReceived(Received structure, Stream output, int lineOffset)
    {
        output.WriteByte((byte)' ');
        lineOffset++;

        // The value is encoded with no charset, unlike Keywords and filename, which pass the body
        // charset.
        HeaderSerializer.Encode(structure.Value, output, null, false, ref lineOffset, 78);

        output.WriteByte((byte)';');
        lineOffset++;

        var buffer = Office.Util.ToAscii(DateTimeSerializer.FormatUnquoted(structure.Date));
        // The date is kept whole and moved to a new line if it would pass column 78. For example,
        // at column 60 a 31-character date gives 60 + 31 + 1 = 92, so a CRLF comes first.
        if (lineOffset + buffer.Length + 1 > 78)
        {
            output.Write(CharProcessor.CrLf, 0, 2);
        }

        output.WriteByte((byte)' ');
        output.Write(buffer, 0, buffer.Length);
    }

    /// <summary>
    /// Gives `value; date` with the unquoted date form and no folding.
    /// </summary>
    private static string FormatReceived(Received structure)
    {
        return structure.Value + "; " + DateTimeSerializer.FormatUnquoted(structure.Date);
    }

    #endregion

    /// <summary>
    /// Keeps only digits and periods in the order they appear. For any other character it skips
    /// whitespace and comments instead, so `1.0 (x)` yields `1.0`.
    /// </summary>
    private static void DeserializeVersion(MimeVersion structure, Reader input)
    {
        var builder = new StringBuilder();

        do
        {
            if (CharProcessor.IsDigit(input.Current) || input.Current == '.')
            {
                builder.Append((char)input.Current);
            }
            else
            {
                CharProcessor.SkipWhitespaceAndComment(input, false);
            }
        } while (input.ReadNext());

        structure.UpdateValue(builder.ToString());
    }

    #endregion

    #region Interface.Public

    /// <summary>
    /// Dispatches on the header id of the structure's parent. Each cast assumes the structure's
    /// runtime type matches that id. Content-ID uses its own raw reader, while the other id headers
    /// share `DeserializeId`.
    /// </summary>
    public static void Deserialize(HeaderStructure structure, Reader input)
    {
        switch (structure.Parent.Id)
        {
            case HeaderId.ContentType:
                DeserializeContentType((ContentType)structure, input);
                break;
            case HeaderId.ContentDisposition:
                DeserializeContentDisposition((ContentDisposition)structure, input);
                break;
            case HeaderId.ContentTransferEncoding:
                DeserializeContentTransferEncoding((ContentTransferEncoding)structure, input);
                break;
            case HeaderId.MessageId:
            case HeaderId.ResentMessageId:
            case HeaderId.ReturnPath:
                DeserializeId((Id)structure, input);
                break;
            case HeaderId.ContentId:
                DeserializeContentId((Id)structure, input);
                break;
            case HeaderId.InReplyTo:
            case HeaderId.References:
                DeserializeIdCollection((StringList)structure, input);
                break;
            case HeaderId.Keywords:
                DeserializeKeywords((StringList)structure, input);
                break;
            case HeaderId.Received:
                DeserializeReceived((Received)structure, input);
                break;
            case HeaderId.Version:
                DeserializeVersion((MimeVersion)structure, input);
                break;
            default:
                throw new ArgumentException("Unknow header structure.", nameof(structure));
        }
    }

    /// <summary>
    /// Content-Transfer-Encoding, the single-id headers and MIME-Version go through
    /// `SerializeString`, which ignores `lineOffset` and never folds. Content-Type uses the generic
    /// part writer.
    /// </summary>
    public static void Serialize(HeaderStructure structure, Stream output, int lineOffset)
    {
        switch (structure.Parent.Id)
        {
            case HeaderId.ContentType:
                SerializeStructureParts(structure, output, lineOffset);
                break;
            case HeaderId.ContentDisposition:
                SerializeContentDisposition(structure, output, lineOffset);
                break;
            case HeaderId.ContentTransferEncoding:
                SerializeString(TransferEncoding.FormatEncodingType(((ContentTransferEncoding)structure).Value), output);
                break;
            case HeaderId.MessageId:
            case HeaderId.ResentMessageId:
            case HeaderId.ReturnPath:
            case HeaderId.ContentId:
                SerializeString(FormatId(((Id)structure).Value), output);
                break;
            case HeaderId.InReplyTo:
            case HeaderId.References:
                SerializeIdCollection((StringList)structure, output, lineOffset);
                break;
            case HeaderId.Keywords:
                SerializeKeywords((StringList)structure, output, lineOffset);
                break;
            case HeaderId.Received:
                SerializeReceived((Received)structure, output, lineOffset);
                break;
            case HeaderId.Version:
                SerializeString(((MimeVersion)structure).Value, output);
                break;
            default:
                throw new ArgumentException("Unknow header structure.", nameof(structure));
        }
    }

    /// <summary>
    /// Takes the id as an argument instead of reading it from the parent. Content-Disposition
    /// shares the plain joined form here, so `filename` gets no special encoding.
    /// </summary>
    public static string Format(HeaderStructure structure, HeaderId id)
    {
        switch (id)
        {
            case HeaderId.ContentType:
            case HeaderId.ContentDisposition:
                return FormatStructureParts(structure);
            case HeaderId.ContentTransferEncoding:
                return TransferEncoding.FormatEncodingType(((ContentTransferEncoding)structure).Value);
            case HeaderId.MessageId:
            case HeaderId.ResentMessageId:
            case HeaderId.ReturnPath:
            case HeaderId.ContentId:
                return FormatId(((Id)structure).Value);
            case HeaderId.InReplyTo:
            case HeaderId.References:
                return FormatIdCollection((StringList)structure);
            case HeaderId.Keywords:
                return FormatKeywords((StringList)structure);
            case HeaderId.Received:
                return FormatReceived((Received)structure);
            case HeaderId.Version:
                return ((MimeVersion)structure).Value;
            default:
                throw new ArgumentException("Unknow header structure.", nameof(structure));
        }
    }

    #endregion
}
