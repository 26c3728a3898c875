/*
 * Reads MIME entities from a Reader and writes them back to a Stream. DeserializeEntity parses
 * headers up to the blank line, then uses the Content-Type media type to choose the body parser. A
 * content entity keeps its raw body bytes. A multipart entity calls DeserializeEntity again for
 * each part, through a BoundaryReader that stops at the next boundary. Serialize checks that
 * single-instance headers appear once and adds Date and MIME-Version when they are missing;
 * SerializeEntity then writes the headers, a CRLF blank line, and either the body or the parts
 * between boundary lines. When keepSourceData is set, the raw bytes read are kept so that a signed
 * multipart can later be written back byte for byte.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using RalsaLin.Collections;
using RalsaLin.Cryptography.Cms;
using RalsaLin.Globalization;
using RalsaLin.Mime.Cryptography;
using RalsaLin.Mime.HeaderStructures;

namespace RalsaLin.Mime.Serialization
{
	internal static class EntitySerializer
	{
		/// <summary>
		/// The caller has already parsed the headers, and MultipartEntity takes Boundary from them.
		/// Everything before the first "--boundary" becomes Preamble; each later section up to the
		/// next boundary is parsed as its own entity.
		/// </summary>
		private static MultipartEntity DeserializeMultipartEntity(Reader input, List<Header> headers, bool keepSourceData = false)
		{
			// A BufferedReader is needed because the closing "--" check looks one byte back in its
			// buffer.
			var bufferedReader = input as BufferedReader ?? new BufferedReader (input, true);
			var entity = new MultipartEntity (headers);
			// This reader stops at the first "--boundary" marker, so every byte read through it
			// before that point is preamble.
			using (Reader boundaryReader = new BoundaryReader(bufferedReader, true, "--" + entity.Boundary, true)) {
				using (MemoryStream preamble = new MemoryStream()) {
					while (boundaryReader.Current >= 0) {
						preamble.WriteByte ((byte)boundaryReader.Current);
						boundaryReader.ReadNext ();
					}
					// Preamble stays null when the body starts directly with the boundary line.
					if (preamble.Length > 0)
						entity.Preamble = preamble.ToArray ();
				}
			}

			// The first boundary must be followed by a line break. The only other accepted form is
			// "--", taken from the byte before Index or from the next byte, which yields a
			// multipart with no parts.
			if (!CharProcessor.SkipLineBreak (bufferedReader)) {
				if (bufferedReader.Current == '-')
					if (bufferedReader.GetBuffer() [bufferedReader.Index - 1] == '-' ||
					   (bufferedReader.ReadNext () && bufferedReader.Current == '-'))
						return entity; // empty multipart entity
				// Anything else after the first boundary marker is rejected.
				throw new FormatException ("Invalid multipart entity format.");
			}

			while (true) {
				using (Reader boundaryReader = new BoundaryReader(bufferedReader, true, "--" + entity.Boundary, true)) {
					// The part parser only sees bytes up to the next boundary, and nested
					// multiparts recurse through here.
					var subentity = DeserializeEntity (boundaryReader, keepSourceData);
					// Multipart children are always added; a non-multipart part is added only when
					// its Content is not null.
					if (subentity.IsMultipart || ((ContentEntity)subentity).Content != null)
						entity.AddCore (subentity);

					// Drains whatever the part parser left unread, so the outer reader sits just
					// past the boundary marker.
					while (boundaryReader.ReadNext ()) {
						// skip unread data
					}
				}

				// The byte after a boundary marker decides what follows: end of stream, a line
				// break before another part, or "--" closing the multipart.
				switch (bufferedReader.Current) {
					case -1:
						return entity;
					case 10:
					case 13:
						if (!CharProcessor.SkipLineBreak (bufferedReader))
							throw new FormatException ("Invalid entity boundary line break.");
						// Covers a closing boundary line that ends with a line break and then the
						// end of stream.
						if (bufferedReader.Current == -1) // check if skip line break caused stream eof (multipart content with trailing line break)
							return entity;
						continue;
					case '-':
						if (bufferedReader.GetBuffer () [bufferedReader.Index - 1] == '-' ||
						    (bufferedReader.ReadNext () && bufferedReader.Current == '-'))
							return entity;
						throw new FormatException ("Invalid entity boundary end.");

					// Any other byte after a boundary is not rejected; the next part is parsed
					// from there.
					default:
						continue;
				}
			}
		}

		/// <summary>
		/// Takes every remaining byte as the body and drops one trailing CRLF. That CRLF belongs to
		/// the boundary line that follows, or is the CRLF that SerializeEntity appends after a
		/// body. For example, "abc\r\n" (5 bytes) gives position 3, reads 13 then 10, and is cut to
		/// "abc". A body that ends in a lone LF is kept unchanged.
		/// </summary>
		private static ContentEntity DeserializeContentEntity(Reader input, List<Header> headers)
		{
			using (var ms = new MemoryStream ()) {
				while (input.Current >= 0) {
					ms.WriteByte ((byte)input.Current);
					input.ReadNext ();
				}
				if (ms.Length > 1) {
					ms.Position = ms.Length - 2;
					if (ms.ReadByte () == 13 && ms.ReadByte () == 10)
						ms.SetLength (ms.Length - 2);
				}
				return new ContentEntity (headers, ms.ToArray ());
			}
		}

		/// <summary>
		/// Entry point for a whole message stream; the source bytes are not kept.
		/// </summary>
		public static Entity DeserializeEntity(Stream stream)
		{
			using (Reader r = new StreamReader(stream, true)) {
				return DeserializeEntity (r);
			}
		}

		/// <summary>
		/// Reads headers until a blank line or a header that fails to parse, then hands the
		/// remaining input to the content or multipart parser chosen by the media type.
		/// </summary>
		public static Entity DeserializeEntity(Reader input, bool keepSourceData = false)
		{
			BufferedReader source = null;
			// All input then flows through source, so its buffer ends up holding the raw bytes of
			// this entity, body included.
			if (keepSourceData)
				input = source = new BufferedReader (input, true);

			// Without a Content-Type header the entity is treated as text/plain, and therefore as
			// non-multipart.
			MediaType mediaType = MediaTypes.TextPlain;
			var headers = new List<Header> ();
			// A leading line break means the entity has no headers at all.
			if (input.Current == 13 || input.Current == 10) {
				// empty header (empty message content) - this is workaraond for mailkit sample messages
				if (!CharProcessor.SkipLineBreak (input))
					throw new FormatException ("Invalid entity format.");
			} else {
				var bufferedReader = new BufferedReader(input, true);
				while (true) {
					Header header;
					try {
						header = HeaderSerializer.Deserialize (bufferedReader);
						// Clearing after each header keeps the buffer limited to the header
						// currently being parsed.
						bufferedReader.ClearBuffer ();
					} catch (FormatException) {
						// empty header or after header section (broken format)
						input = bufferedReader.ToUnbufferedReader ();
						break;
					}

					// get header type
					if (header.Id == HeaderId.ContentType)
						mediaType = ((ContentType)header.Structure).MediaType;

					headers.Add (header);
					if (input.Current != 13 && input.Current != 10) // multipart content can have empty section so no check can be done (do null headers exist?)
						continue;
					// The line break that ends this header's line, once consumed, marks the blank
					// line between the headers and the body.
					if (CharProcessor.SkipLineBreak (input)) // skip '\r', '\n' or '\r\n' line break
						break;
				}
			}

			Entity entity;
			if (mediaType.TopLevelType != "multipart")
				entity = DeserializeContentEntity (input, headers);
			else
				entity = DeserializeMultipartEntity (input, headers, keepSourceData);

			// Set only after the body is parsed, so SourceData covers headers and body.
			if (keepSourceData && source != null)
				entity.SourceData = source.GetBuffer ();
			// Records the signed state at parse time; SerializeMultipartEntity compares it with
			// IsSigned to decide whether to replay SourceData.
			entity.WasOriginallySigned = entity.IsSigned;
			return entity;
		}

		/// <summary>
		/// Unwraps an S/MIME attached signature. It decodes the CMS SignedData in the body and
		/// parses the encapsulated content as a MIME entity. It then appends clones of the outer
		/// entity's non-MIME headers, such as address and subject headers. It returns null when the
		/// entity is not an attached signature.
		/// </summary>
		internal static Entity DeserializeAttachedSMIMESignature(ContentEntity sourceEntity, bool keepSourceData = false)
		{
			if (!sourceEntity.IsSMIMEAttachedSignature)
				return null;
			try {
				// The body is set to binary transfer encoding before it is passed to the CMS
				// decoder.
				sourceEntity.UpdateTransferEncoding (TransferEncodingType.Binary, true);
				CmsContentInfo content = MimeCryptoService.Default.DecodeCmsSignedData (sourceEntity.Content, false).EncapsulatedContent;
				using (Reader r = new StreamReader(new MemoryStream(content.Content), true)) {
					var subEntity = DeserializeEntity (r, keepSourceData);
					subEntity.Headers.AddRange (sourceEntity.Headers.Where (header => !header.IsMimeHeader).Select (header => header.Clone ()));
					return subEntity;
				}
			} catch { // ignore
			}
			return null;
		}

		private static void SerializeMultipartEntity(MultipartEntity entity, Stream output, Func<byte[], byte[]> contentTransform)
		{
			// Signed content must keep its exact bytes, so an entity that was signed when read is
			// written from SourceData when that was kept, not rebuilt.
			if (entity.IsSigned && entity.WasOriginallySigned && entity.SourceData != null) {
				output.Write(entity.SourceData, 0, entity.SourceData.Length);
				return;
			}

			// For boundary "xyz" this is "--xyz--" (7 bytes). The first 5 bytes, "--xyz", open
			// each part, and the full value closes the multipart.
			var boundary = Util.ToAscii ("--" + entity.Boundary + "--");
			// Non-multipart parts for which IsBodyRtf is true are left out of the output.
			foreach (var subEntity in entity.Where(c => c.IsMultipart || !EntityExtensions.IsBodyRtf(c))) {
				output.Write (boundary, 0, boundary.Length - 2); // without trailing hyphens
				output.Write (CharProcessor.CrLf, 0, 2);
				SerializeEntity (subEntity, output, contentTransform, false);
				// Signed multiparts get one extra CRLF after each part.
				if (entity.IsSigned)
					output.Write (CharProcessor.CrLf, 0, 2);
			}
			output.Write (boundary, 0, boundary.Length);
			output.Write (CharProcessor.CrLf, 0, 2);
		}

		/// <summary>
		/// Writes the headers, the blank CRLF line, then the body. Content bodies get a trailing
		/// CRLF, which DeserializeContentEntity strips again.
		/// </summary>
		private static void SerializeEntity(Entity entity, Stream output, Func<byte[], byte[]> contentTransform, bool skipBcc)
		{
			SerializeHeaders (entity.Headers, output, skipBcc);
			output.Write (CharProcessor.CrLf, 0, 2);
			if (entity.IsMultipart)
				SerializeMultipartEntity ((MultipartEntity) entity, output, contentTransform);
			else {
				var data = GetContent ((ContentEntity) entity, contentTransform);
				if (data != null && data.Length > 0)
					output.Write (data, 0, data.Length);
				output.Write (CharProcessor.CrLf, 0, 2);
			}
		}

		private static byte[] GetContent(ContentEntity contentEntity, Func<byte[], byte[]> contentTransform)
		{
			// A null transform writes Content unchanged; otherwise the transform's output is
			// written instead.
			return contentTransform == null ? contentEntity.Content : contentTransform (contentEntity.Content);
		}

		public static HeaderCollection DeserializeHeaders(Reader input)
		{
			// Strict form: a malformed header raises FormatException.
			return DeserializeHeaders (input, false);
		}

		/// <summary>
		/// Appends characters from the current position to the end of input, casting each value to
		/// char.
		/// </summary>
		public static string DeserializeText(Reader input)
		{
			var sb = new StringBuilder ();
			do {
				sb.Append ((char)input.Current);
			} while (input.ReadNext ());
			return sb.ToString ();
		}

		/// <summary>
		/// Reads headers until the reader reaches a CR that starts a blank line. With ignoreEmpty,
		/// parse errors are swallowed and end of stream returns the headers read so far; without
		/// it, both exceptions propagate.
		/// </summary>
		public static HeaderCollection DeserializeHeaders(Reader input, bool ignoreEmpty)
		{
			var headers = new List<Header>();
			while (input.Current >= 0) {
				try {
					// workaround for invalid formats and case when
					// we process already deserialized subentity raw headers
					// there has to be two CrLf pair in the end of headers
					// so it will end this function
					headers.Add (HeaderSerializer.Deserialize(input));
				} catch (FormatException) {
					if (!ignoreEmpty)
						throw;
					if (input.Current == 0 || input.Current == 1)
						input.ReadNext ();
				} catch (EndOfStreamException) {
					// break it (invalid due to end of stream)
					if (!ignoreEmpty)
						throw;
					break;
				}
				// Only a CR is checked here, so a blank line made of a lone LF does not end the
				// loop at this point.
				if (input.Current == 13 && CharProcessor.SkipLineBreak (input))
					break;
			}
			return new HeaderCollection (headers);
		}

		/// <summary>
		/// Writes headers in collection order; with skipBcc, every Bcc header is left out.
		/// </summary>
		public static void SerializeHeaders(IEnumerable<Header> headers, Stream output, bool skipBcc = false)
		{
			foreach (var header in headers)
				// we follow unix sendmail behavior - bcc header is not sent
				if (!skipBcc || header.Id != HeaderId.Bcc)
					HeaderSerializer.Serialize (header, output);
		}

		/// <summary>
		/// Rejects a duplicate of any of the twelve listed headers before anything is written.
		/// Unless ignoreHeaderLookup is set, it adds missing Date (from local DateTime.Now) and
		/// MIME-Version "1.0" headers to entity.Headers, which changes the entity itself.
		/// </summary>
		public static void Serialize(Entity entity, Stream output, Func<byte[], byte[]> contentTransform = null, bool skipBcc = false, bool ignoreHeaderLookup = false)
		{
			// check if all MessageHeader instances are unique
			var duplicitHeaderTest = new Dictionary<HeaderId, bool> {
				{ HeaderId.Version, false },
				{ HeaderId.Date, false },
				{ HeaderId.From, false },
				{ HeaderId.Sender, false },
				{ HeaderId.To, false },
				{ HeaderId.Cc, false },
				{ HeaderId.Bcc, false },
				{ HeaderId.MessageId, false },
				{ HeaderId.InReplyTo, false },
				{ HeaderId.ReplyTo, false },
				{ HeaderId.References, false },
				{ HeaderId.Subject, false }
			};
			foreach (var header in entity.Headers) {
				bool exist;
				// Headers not listed in the dictionary may repeat freely; a true value means the
				// header was already seen.
				if (duplicitHeaderTest.TryGetValue (header.Id, out exist)) {
					if (!exist)
						duplicitHeaderTest [header.Id] = true;
					else
						throw new FormatException ("Message can contain only one '" + header.Name + ":' header.");
				}
			}

			if (!ignoreHeaderLookup) {
				if (!duplicitHeaderTest[HeaderId.Date])
					entity.Headers.Add (new Header (HeaderId.Date, DateTimeSerializer.FormatUnquoted (DateTime.Now)));
				if (!duplicitHeaderTest [HeaderId.Version])
					entity.Headers.Add (new Header (HeaderId.Version, "1.0"));
			}
			// process
			SerializeEntity (entity, output, contentTransform, skipBcc);
		}
	}
}
