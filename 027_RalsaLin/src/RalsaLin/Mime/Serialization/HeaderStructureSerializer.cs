/*
 * Parses, writes and formats the structured bodies of MIME headers such as Content-Type,
 * Content-Disposition, ID lists, Keywords, Received and MIME-Version. Deserialize, Serialize and
 * Format each dispatch on a header id to a per-header routine, and any other id raises
 * ArgumentException. Parsers read from a Reader and store results through the structure's Update
 * methods. Parameter-based headers share ReadParameter and record how many input characters each
 * parameter spanned. Serialize writes to a stream while tracking lineOffset, the column on the
 * current output line, so that long values can be folded; Format returns a single-line string
 * instead.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using RalsaLin.Globalization;
using RalsaLin.Mime.HeaderStructures;

namespace RalsaLin.Mime.Serialization
{
	internal static class HeaderStructureSerializer
	{
		/// <summary>
		/// The formatters below are attached to parsed parameters and quote their values when
		/// written: protocol and filename use header-parameter token rules, boundary uses atom
		/// rules.
		/// </summary>
		private static string ProtocolFormatter(string value)
		{
			return CharProcessor.Quote (value, TokenType.HeaderParameter, false);
		}

		private static string BoundaryFormatter(string value)
		{
			return CharProcessor.Quote (value, TokenType.Atom, false);
		}

		private static string FileNameFormatter(string value)
		{
			return CharProcessor.Quote (value, TokenType.HeaderParameter, false);
		}

		/// <summary>
		/// Parses one "; name=value" parameter and returns false when the reader is not at ';' or
		/// reaches the end before a name. The value is unquoted when it starts with '"'. Otherwise
		/// it is read as a token of valueTokenType, or Boundary for a parameter named exactly
		/// "boundary", or UnquotedHeaderParameter. For example, `; charset="utf-8"` gives name
		/// "charset" and value "utf-8". The reader is left after the trailing whitespace, at the
		/// next ';' or at the end.
		/// </summary>
		private static bool ReadParameter(Reader input, out string name, out string value, TokenType? valueTokenType = null)
		{
			name = null;
			value = null;
			if (input.Current != ';' || !input.ReadNext ())
				return false;
			CharProcessor.SkipLineBreakWhitespaceAndComment (input, false);
			if (input.Current < 0)
				return false;

			var buffer = new StringBuilder ();
			try {
				CharProcessor.ReadToken (input, buffer, TokenType.HeaderParameter, true, true);
			} catch (EndOfStreamException) {
				return false;
			}
			CharProcessor.SkipWhitespaceAndComment (input, true);
			name = buffer.ToString ();
			// Both '=' and ':' are accepted as the separator; anything else throws.
			if (input.Current != '=' && input.Current != ':')
				throw new FormatException ("Invalid header parameter separator char.");
			input.ReadNext ();
			
			CharProcessor.SkipWhitespaceAndComment (input, true);
			
			buffer = new StringBuilder ();
			try {
				if (input.Current == '\"')
					CharProcessor.Unquote (input, buffer, false, false);
				else
					CharProcessor.ReadToken (input, buffer,
					                         valueTokenType ??
					                         (name == "boundary" ? TokenType.Boundary : TokenType.UnquotedHeaderParameter), false, false);
			} catch (FormatException) {
				// An unparsable charset value becomes "UTF-8", and input is skipped up to the next
				// ';' so later parameters still parse. Errors in any other parameter propagate.
				if (name.Equals("charset", StringComparison.OrdinalIgnoreCase)) {
					// unquote problem
					buffer = new StringBuilder("UTF-8");
					do {
						if (!input.ReadNext())
							break;
					} while (input.Current != ';');
				} else
					throw;
			}
			CharProcessor.SkipWhitespaceAndComment (input, false);
			value = buffer.ToString ();
			return true;
		}

		/// <summary>
		/// Writes a space and the ASCII bytes as one run, without folding or lineOffset tracking.
		/// </summary>
		private static void SerializeString(string value, Stream output)
		{
			var data = Util.ToAscii (value);
			output.WriteByte ((byte)' ');
			output.Write (data, 0, data.Length);
		}

		/// <summary>
		/// Puts ';' before every part that has a Previous part, then writes " part" through
		/// WriteLine, which advances lineOffset. Parts text/plain and charset=utf-8 come out as "
		/// text/plain; charset=utf-8" when no fold is needed.
		/// </summary>
		private static void SerializeStructureParts(HeaderStructure structure, Stream output, int lineOffset)
		{
			foreach (var part in structure.Parts) {
				if (part.Previous != null) {
					output.WriteByte ((byte)';');
					lineOffset++;
				}
				HeaderSerializer.WriteLine (" " + part.ToString (), output, ref lineOffset);
			}
		}

		/// <summary>
		/// Single-line form: parts joined with "; ", with no leading space.
		/// </summary>
		private static string FormatStructureParts(HeaderStructure structure)
		{
			var value = new StringBuilder ();
			foreach (var part in structure.Parts) {
				if (value.Length > 0)
					value.Append ("; ");
				value.Append (part.ToString ());
			}
			return value.ToString ();
		}

		/// <summary>
		/// Rebuilds Parts from scratch: the media type first, then every parameter in input order.
		/// An unparsable media type is not an error. It is later derived from the name parameter
		/// through MediaTypes.GetMediaType, or else set to application/octet-stream.
		/// </summary>
		private static void DeserializeContentType(ContentType structure, Reader input)
		{
			structure.Parts.Clear ();
			var mixedToken = new StringBuilder ();
			// set media type
			CharProcessor.SkipWhitespaceAndComment (input, true);
			
			// read type / subtype
			CharProcessor.ReadToken (input, mixedToken, TokenType.Atom, false, true);
			if (input.Current == '\\' && input.ReadNext () && input.Current == '/') {
				CharProcessor.ReadToken (input, mixedToken, TokenType.Atom, false, true);
			}

			CharProcessor.SkipWhitespaceAndComment (input, false);

			MediaType? mediaType = null;
			// Position after the type token and its whitespace; it is stored with the media type
			// part.
			var mixedTokenIndex = input.Index;
			try {
				mediaType = new MediaType (mixedToken.ToString ());
			} catch (ArgumentException) {
				// invalid media type
			}

			string name, value;
			while (true) {
				// Start of this parameter, so input.Index - p1 is the number of characters it
				// spanned.
				var p1 = input.Index;
				if (!ReadParameter (input, out name, out value))
					break;
				switch (name.ToLowerInvariant ()) {
					case "charset":
						// charset=binary is dropped, leaving the structure's charset unset by this
						// parameter.
						if (value.Equals("binary", StringComparison.OrdinalIgnoreCase))
							break;
						structure.UpdateCharset (new HeaderBodyParameter<Encoding> (name, EncodingProvider.GetEncoding (value, true), input.Index - p1, Util.GetEncodingName));
						break;

					case "boundary":
						structure.UpdateBoundary (new HeaderBodyParameter<string> (name, value, input.Index - p1, BoundaryFormatter));
						break;

					case "name":
						structure.UpdateName (new HeaderBodyParameter<string> (name, value, input.Index - p1));
						break;

					case "protocol":
						structure.UpdateProtocol (new HeaderBodyParameter<string> (name, value, input.Index - p1, ProtocolFormatter));
						break;

					default:
						// Unknown parameters are kept as plain string parameters so they are
						// written back out.
						structure.Parts.Add (new HeaderBodyParameter<string> (name, value, input.Index - p1));
						break;
				}
			}

			if (mediaType == null) {
				if (!String.IsNullOrEmpty (structure.Name))
					mediaType = MediaTypes.GetMediaType(structure.Name);
				else
					mediaType = MediaTypes.ApplicationOctetStream;
			}
			structure.UpdateMediaType (new HeaderBodyPart<MediaType> (mediaType.Value, mixedTokenIndex));
		}

		/// <summary>
		/// Reads the disposition type token, then the parameters. Unquoted values always use
		/// UnquotedHeaderParameter here, so the boundary token rule never applies.
		/// </summary>
		private static void DeserializeContentDisposition(ContentDisposition structure, Reader input)
		{
			structure.Parts.Clear ();
			var token = new StringBuilder ();
			// set media type
			CharProcessor.SkipWhitespaceAndComment (input, true);
			CharProcessor.ReadToken (input, token, TokenType.Atom, false, true);
			CharProcessor.SkipWhitespaceAndComment (input, false);

			structure.UpdateDispositionType (new HeaderBodyPart<string> (token.ToString (), input.Index));

			string name, value;
			while (true) {
				var p1 = input.Index;
				if (!ReadParameter (input, out name, out value, TokenType.UnquotedHeaderParameter))
					break;
				switch (name.ToLowerInvariant ()) {
					case "filename":
						structure.UpdateFileName (new HeaderBodyParameter<string> (name, value, input.Index - p1, FileNameFormatter));
						break;

					case "creation-date":
						// The three date parameters are parsed by DateTimeSerializer and written
						// back quoted.
						structure.UpdateCreationDate (new HeaderBodyParameter<DateTime> (name, DateTimeSerializer.Deserialize (value), input.Index - p1, DateTimeSerializer.FormatQuoted));
						break;

					case "modification-date":
						structure.UpdateModificationDate (new HeaderBodyParameter<DateTime> (name, DateTimeSerializer.Deserialize (value), input.Index - p1, DateTimeSerializer.FormatQuoted));
						break;

					case "read-date":
						structure.UpdateReadDate (new HeaderBodyParameter<DateTime> (name, DateTimeSerializer.Deserialize (value), input.Index - p1, DateTimeSerializer.FormatQuoted));
						break;

					case "size":
						int size;
						// A size that is not a plain integer in invariant culture is dropped
						// silently.
						if (!Int32.TryParse (value, NumberStyles.Integer, CultureInfo.InvariantCulture, out size))
							break; // ignore
						structure.UpdateSize (new HeaderBodyParameter<int> (name, size, input.Index - p1, str => str.ToString (CultureInfo.InvariantCulture)));
						break;

					default:
						structure.Parts.Add (new HeaderBodyParameter<string> (name, value, input.Index - p1));
						break;
				}
			}
		}
		
		/// <summary>
		/// Like SerializeStructureParts, except that a string "filename" parameter always starts a
		/// new line. It gets CRLF, lineOffset reset to 0 and " filename=", then the value is
		/// encoded in the body charset with no line-length limit (Int32.MaxValue).
		/// </summary>
		private static void SerializeContentDisposition(HeaderStructure structure, Stream output, int lineOffset)
		{
			foreach (var part in structure.Parts) {
				if (part.Previous != null) {
					output.WriteByte ((byte)';');
					lineOffset++;
				}

				var fileName = part as HeaderBodyParameter<string>;
				if (fileName != null && fileName.Name == "filename") {
					// new line
					output.Write (CharProcessor.CrLf, 0, 2);
					lineOffset = 0;
					HeaderSerializer.WriteLine(" filename=", output, ref lineOffset);
					HeaderSerializer.Encode (fileName.Value, output, structure.Parent.BodyCharset, true, ref lineOffset, Int32.MaxValue);
				} else
					HeaderSerializer.WriteLine(" " + part.ToString (), output, ref lineOffset);
			}
		}

		private static void DeserializeContentTransferEncoding(ContentTransferEncoding structure, Reader input)
		{
			var value = new StringBuilder ();
			CharProcessor.SkipWhitespaceAndComment (input, true);
			CharProcessor.ReadToken (input, value, TokenType.Atom, false, true);
			// Only the first atom is read; anything after it is ignored.
			structure.UpdateValue (TransferEncoding.ParseEncodingType (value.ToString ()));
		}

		private static void DeserializeId(Id structure, Reader input)
		{
			structure.UpdateValue (AddressSerializer.DeserializeId (input, false));
		}

		/// <summary>
		/// Unlike Message-ID, Content-ID keeps the whole remaining text exactly as read. An empty
		/// value throws FormatException.
		/// </summary>
		private static void DeserializeContentId(Id structure, Reader input)
		{
			var value = new StringBuilder ();
			while (input.Current >= 0) {
				value.Append ((char)input.Current);
				input.ReadNext ();
			}
			if (value.Length == 0)
				throw new FormatException ("Content-ID value cannot be null.");
			structure.UpdateValue (value.ToString ());
		}

		/// <summary>
		/// Serialize and Format wrap every single id in angle brackets.
		/// </summary>
		private static string FormatId(string value)
		{
			return "<" + value + ">";
		}

		/// <summary>
		/// Reads ids until end of input, skipping whitespace, comments and one stray comma before
		/// each id.
		/// </summary>
		private static void DeserializeIdCollection(StringList structure, Reader input)
		{
			var ids = new List<string> ();
			while(true) {
				CharProcessor.SkipWhitespaceAndComment (input, false);
				if (input.Current == ',') // this is probably error in this header format (see references in rfc 822)
					input.ReadNext ();
				if (input.Current < 0)
					break;
				ids.Add (AddressSerializer.DeserializeId (input, false));
			}
			structure.Items.Update (ids);
		}

		private static void SerializeIdCollection(StringList structure, Stream output, int lineOffset)
		{
			// Each id is written as " <id>" through WriteLine, so long lists can fold between ids.
			for (int i = 0; i < structure.Items.Count; i++)
				HeaderSerializer.WriteLine (" <" + structure.Items [i] + ">", output, ref lineOffset);
		}

		/// <summary>
		/// For items a and b this gives "&lt;a&gt; &lt;b&gt;".
		/// </summary>
		private static string FormatIdCollection(StringList structure)
		{
			var value = new StringBuilder ();
			for (int i = 0; i < structure.Items.Count; i++) {
				if (i == 0)
					value.Append ('<');
				else
					value.Append (" <");
				value.Append (structure.Items [i]);
				value.Append ('>');
			}
			return value.ToString ();
		}

		/// <summary>
		/// Reads comma-separated phrases, for example "a, b" gives ["a", "b"]. A phrase followed by
		/// anything other than ',' or end of input throws FormatException.
		/// </summary>
		private static void DeserializeKeywords(StringList structure, Reader input)
		{
			var keywords = new List<string> ();
			while (true) {
				CharProcessor.SkipWhitespace (input, false);
				if (input.Current < 0)
					break;
				var phrase = new StringBuilder ();
				CharProcessor.ReadToken (input, phrase, TokenType.Phrase, false, true);
				keywords.Add (phrase.ToString ());
				CharProcessor.SkipWhitespace (input, false);
				if (input.Current < 0)
					break;
				else if (input.Current != ',')
					throw new FormatException ("Invalid keyword separator char.");
				input.ReadNext ();
			}
			structure.Items.Update (keywords);
		}

		/// <summary>
		/// Before each keyword after the first it writes ',' and, once the column passes 78, a CRLF
		/// with lineOffset reset to 0. Each keyword is then written after a space, encoded in the
		/// body charset with a 78-column limit.
		/// </summary>
		private static void SerializeKeywords(StringList structure, Stream output, int lineOffset)
		{
			for (int i = 0; i < structure.Items.Count; i++) {
				if (i > 0) {
					output.WriteByte ((byte)',');
					lineOffset++;
					if (lineOffset > 78) {
						output.Write (CharProcessor.CrLf, 0, 2);
						lineOffset = 0;
					}
				}
				output.WriteByte ((byte)' ');
				lineOffset++;
				// this is not created by this format, however we try to behave ;)
				HeaderSerializer.Encode (structure.Items [i], output, structure.Parent.BodyCharset, true, ref lineOffset, 78);
			}
		}

		private static string FormatKeywords(StringList structure)
		{
			var value = new StringBuilder ();
			for (int i = 0; i < structure.Items.Count; i++) {
				if (i > 0)
					value.Append (", ");
				// Each item is quoted as a phrase if needed, and items are joined with ", ".
				value.Append (CharProcessor.Quote (structure.Items [i], TokenType.Phrase, false));
			}
			return value.ToString ();
		}

		/// <summary>
		/// Everything before the first ';' becomes the value, untrimmed; reaching the end of input
		/// without ';' throws through ThrowEndOfStream. The text after ';' is parsed as the date.
		/// </summary>
		private static void DeserializeReceived(Received structure, Reader input)
		{
			var tokenFound = false;
			var tokenBuffer = new StringBuilder ();
			while (!tokenFound) {
				switch (input.Current) {
					case -1: // EOS
						CharProcessor.ThrowEndOfStream ();
						break;
					case ';':
						input.ReadNext ();
						tokenFound = true;
						break;
					default:
						tokenBuffer.Append ((char)input.Current);
						input.ReadNext ();
						break;
				}
			}
			structure.UpdateValue (new HeaderBodyPart<string> (tokenBuffer.ToString (), input.Index));
			var p1 = input.Index;
			CharProcessor.SkipWhitespaceAndComment (input, true);
			var date = DateTimeSerializer.Deserialize (input);
			structure.UpdateDate (new HeaderBodyPart<DateTime> (date, input.Index - p1, DateTimeSerializer.FormatUnquoted));
		}

		/// <summary>
		/// Writes " value;" and then the date. If the space plus the date would pass column 78, a
		/// CRLF comes first. For example, at lineOffset 60 with a 31-byte date, 60 + 31 + 1 = 92
		/// &gt; 78, so the date moves to a new line. That line starts with the space, which keeps
		/// it a continuation of the header.
		/// </summary>
		private static void SerializeReceived(Received structure, Stream output, int lineOffset)
		{
			output.WriteByte ((byte)' ');
			lineOffset++; // for space char
			HeaderSerializer.Encode (structure.Value, output, null, false, ref lineOffset, 78);
			output.WriteByte ((byte)';');
			lineOffset++; // for ';' char
			// structure.Date formatted without quotes automatically serialized as atom
			var dataFormatted = Util.ToAscii (DateTimeSerializer.FormatUnquoted (structure.Date));
			if (lineOffset + dataFormatted.Length + 1 > 78)
				output.Write (CharProcessor.CrLf, 0, 2);
			output.WriteByte ((byte)' ');
			output.Write (dataFormatted, 0, dataFormatted.Length);
		}

		private static string FormatReceived(Received structure)
		{
			// structure.Date formatted without quotes automatically serialized as atom
			return structure.Value + "; " + DateTimeSerializer.FormatUnquoted (structure.Date);
		}

		/// <summary>
		/// Keeps only digits and dots and skips whitespace and comments between them, so " 1.0"
		/// gives "1.0".
		/// </summary>
		private static void DeserializeVersion(MimeVersion structure, Reader input)
		{
			var value = new StringBuilder ();
			do {
				if (CharProcessor.IsDigit (input.Current) || input.Current == '.')
					value.Append ((char)input.Current);
				else
					CharProcessor.SkipWhitespaceAndComment (input, false);
				// <1*DIGIT "." 1*DIGIT>
			} while (input.ReadNext ());
			structure.UpdateValue (value.ToString ());
		}

		/// <summary>
		/// The Parent header's id selects the parser. The cast that follows assumes the structure
		/// type matches that id, otherwise InvalidCastException is thrown.
		/// </summary>
		public static void Deserialize(HeaderStructure structure, Reader input)
		{
			switch (structure.Parent.Id) {
				case HeaderId.ContentType:
					DeserializeContentType ((ContentType)structure, input);
					break;
				case HeaderId.ContentDisposition:
					DeserializeContentDisposition ((ContentDisposition)structure, input);
					break;
				case HeaderId.ContentTransferEncoding:
					DeserializeContentTransferEncoding ((ContentTransferEncoding)structure, input);
					break;
				case HeaderId.ReturnPath:
				case HeaderId.MessageId:
				case HeaderId.ResentMessageId:
					DeserializeId ((Id)structure, input);
					break;
				case HeaderId.ContentId:
					DeserializeContentId ((Id)structure, input);
					break;
				case HeaderId.InReplyTo:
				case HeaderId.References:
					DeserializeIdCollection ((StringList)structure, input);
					break;
				case HeaderId.Keywords:
					DeserializeKeywords ((StringList)structure, input);
					break;
				case HeaderId.Received:
					DeserializeReceived ((Received)structure, input);
					break;
				case HeaderId.Version:
					DeserializeVersion ((MimeVersion)structure, input);
					break;
				default:
					throw new ArgumentException("Unknow header structure.", "structure");
			}
		}

		/// <summary>
		/// ContentTransferEncoding, the single-id headers and Version are written as one unfolded
		/// string through SerializeString. The other headers track lineOffset, which the caller
		/// passes as the column where the header body starts.
		/// </summary>
		public static void Serialize(HeaderStructure structure, Stream output, int lineOffset)
		{
			switch (structure.Parent.Id) {
				case HeaderId.ContentType:
					SerializeStructureParts ((ContentType)structure, output, lineOffset);
					break;
				case HeaderId.ContentDisposition:
					SerializeContentDisposition ((ContentDisposition)structure, output, lineOffset);
					break;
				case HeaderId.ContentTransferEncoding:
					SerializeString (TransferEncoding.FormatEncodingType(((ContentTransferEncoding)structure).Value), output);
					break;
				case HeaderId.ReturnPath:
				case HeaderId.MessageId:
				case HeaderId.ResentMessageId:
				case HeaderId.ContentId:
					SerializeString (FormatId(((Id)structure).Value), output);
					break;
				case HeaderId.InReplyTo:
				case HeaderId.References:
					SerializeIdCollection ((StringList)structure, output, lineOffset);
					break;
				case HeaderId.Keywords:
					SerializeKeywords ((StringList)structure, output, lineOffset);
					break;
				case HeaderId.Received:
					SerializeReceived ((Received)structure, output, lineOffset);
					break;
				case HeaderId.Version:
					SerializeString (((MimeVersion)structure).Value, output);
					break;
				default:
					throw new ArgumentException("Unknow header structure.", "structure");
			}
		}

		/// <summary>
		/// Unlike Serialize, the id is passed in, not read from Parent. Content-Disposition uses
		/// the generic part join here, so filename is neither moved to a new line nor encoded.
		/// </summary>
		public static string Format(HeaderStructure structure, HeaderId id)
		{
			switch (id) {
				case HeaderId.ContentType:
				case HeaderId.ContentDisposition:
					return FormatStructureParts ((HeaderStructure)structure);
				case HeaderId.ContentTransferEncoding:
					return TransferEncoding.FormatEncodingType(((ContentTransferEncoding)structure).Value);
				case HeaderId.ReturnPath:
				case HeaderId.MessageId:
				case HeaderId.ResentMessageId:
				case HeaderId.ContentId:
					return FormatId(((Id)structure).Value);
				case HeaderId.InReplyTo:
				case HeaderId.References:
					return FormatIdCollection ((StringList)structure);
				case HeaderId.Keywords:
					return FormatKeywords ((StringList)structure);
				case HeaderId.Received:
					return FormatReceived ((Received)structure);
				case HeaderId.Version:
					return ((MimeVersion)structure).Value;
				default:
					throw new ArgumentException("Unknow header structure.", "structure");
			}
		}
	}
}
