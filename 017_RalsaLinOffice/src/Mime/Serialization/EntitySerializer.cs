/*
 * Converts MIME entities between byte readers and streams. When parsing, the header block is read
 * first. A Content-Type whose top-level type is "multipart" sends the body to multipart parsing;
 * anything else becomes a single content entity. Multipart parsing wraps the shared buffered input
 * in a fresh BoundaryReader for the preamble and for each part, and each part is parsed
 * recursively with DeserializeEntity. After each part, the bytes following the boundary decide
 * whether another part follows or the entity is closed. Serialization walks the same structure in
 * reverse, writing headers, a blank line, then either the content or the delimited parts.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Mime.Cryptography;

namespace RalsaLin.Office.Mime.Serialization  {
	internal static class EntitySerializer {
		private static MultipartEntity DeserializeMultipartEntity(Reader input, List<Header> headers, bool keepSourceData = false)
		{
			// Every BoundaryReader is layered over this same buffered reader. That lets the code
			// look back at earlier bytes through GetBuffer once a boundary has been consumed.
			var bufferedInput = input as BufferedReader ?? new BufferedReader(input, true);
			var e = new MultipartEntity(headers);

			// Everything before the first "--boundary" is the preamble. It is stored only when it
			// is not empty.
			using (Reader br = new BoundaryReader(bufferedInput, true, "--" + e.Boundary, true))
			using (var ms = new MemoryStream())
			{
				while (br.Current >= 0)
				{
					ms.WriteByte((byte)br.Current);
					br.ReadNext();
				}
				if (ms.Length > 0)
					e.Preamble = ms.ToArray();
			}

			// A line break after the first delimiter means parts follow. Otherwise only the
			// closing "--" is accepted, which yields an entity with no parts.
			if (!CharProcessor.SkipLineBreak(bufferedInput))
			{
				if (bufferedInput.Current == '-')
				{
					if (bufferedInput.GetBuffer()[bufferedInput.Index - 1] == '-' || bufferedInput.ReadNext() && bufferedInput.Current == '-')
						return e;
				}
				throw new FormatException("Invalid multipart entity format.");
			}

			while (true)
			{
				// Each part gets its own BoundaryReader, so DeserializeEntity sees only that
				// part's bytes.
				using (Reader br = new BoundaryReader(bufferedInput, true, "--" + e.Boundary, true))
				{
					var ent = DeserializeEntity(br, keepSourceData);
					// A part that is not multipart and has null Content is dropped.
					if (ent.IsMultipart || ((ContentEntity)ent).Content != null)
						e.AddCore(ent);

					while (br.ReadNext()) ;
				}
				// Decides from the byte after the boundary: end of input (-1), a '-' that closes
				// the multipart (45), a line break before the next part (10 or 13), or anything
				// else, which starts another part at once.
				switch (bufferedInput.Current)
				{
					case -1:
						return e;
					case 45:
						if (!(bufferedInput.GetBuffer()[bufferedInput.Index - 1] == '-' || bufferedInput.ReadNext() && bufferedInput.Current == '-'))
							throw new FormatException("Invalid entity boundary end.");
						return e;
					case 10:
					case 13:
						if (!CharProcessor.SkipLineBreak(bufferedInput))
							throw new FormatException("Invalid entity boundary line break.");
						if (bufferedInput.Current == -1)
							break;
						else
							continue;
					default:
						continue;
				}
				break;
			}
			return e;
		}

		private static ContentEntity DeserializeContentEntity(Reader input, List<Header> headers)
		{
			using (var ms = new MemoryStream())
			{
				while (input.Current >= 0)
				{
					ms.WriteByte((byte)input.Current);
					input.ReadNext();
				}
				// Drops one trailing CRLF, which belongs to the following delimiter line rather
				// than to the content. For example, "abc\r\n" is stored as "abc". Inputs shorter
				// than two bytes are kept as they are.
				if (ms.Length > 1)
				{
					ms.Position = ms.Length - CharProcessor.CrLf.Length;
					if (ms.ReadByte() == CharProcessor.Cr && ms.ReadByte() == CharProcessor.Lf)
						ms.SetLength(ms.Length - 2);
				}
				return new ContentEntity(headers, ms.ToArray());
			}
		}

		public static Entity DeserializeEntity(Stream stream)
		{
			using (Reader r = new StreamReader(stream, true))
			{
				return DeserializeEntity(r);
			}
		}

		public static Entity DeserializeEntity(Reader input, bool keepSourceData = false)
		{
			BufferedReader source = null;
			// The extra buffer keeps every raw byte of the entity so it can be stored in
			// SourceData at the end.
			if (keepSourceData)
				input = source = new BufferedReader(input, true);

			// With no Content-Type header, the entity is treated as text/plain and so as a single
			// content entity.
			var contentType = MediaTypes.TextPlain;
			var headers = new List<Header>();
			Entity e;
			// A line break at the very start means the entity has no headers and the body begins
			// after it.
			if (input.Current == CharProcessor.Cr || input.Current == CharProcessor.Lf)
			{
				if (!CharProcessor.SkipLineBreak(input))
					throw new FormatException("Invalid entity format.");
			}
			else
			{
				var bufferedInput = new BufferedReader(input, true);
				while (true)
				{
					Header header;
					try
					{
						header = HeaderSerializer.Deserialize(bufferedInput);
						// The buffer is cleared after each header that parses, so it never holds
						// more than the header being attempted.
						bufferedInput.ClearBuffer();
					}
					catch (FormatException)
					{
						// The first line that fails to parse as a header ends the header block.
						// The body is then read from the buffered reader's unbuffered form instead
						// of from the original input.
						input = bufferedInput.ToUnbufferedReader();
						break;
					}
					if (header.Id == HeaderId.ContentType)
						contentType = ((HeaderStructures.ContentType)header.Structure).MediaType;

					headers.Add(header);

					// After a header, a line break at the current position is the blank line that
					// ends the header block.
					if (input.Current != CharProcessor.Cr && input.Current != CharProcessor.Lf)
						continue;
					if (CharProcessor.SkipLineBreak(input))
						break;
				}
			}
			e = contentType.TopLevelType != "multipart" ? (Entity)DeserializeContentEntity(input, headers) : DeserializeMultipartEntity(input, headers, keepSourceData);
			if (keepSourceData && source != null)
				e.SourceData = source.GetBuffer();
			// Records the signed state at parse time. SerializeMultipartEntity needs it to decide
			// whether to write the stored source bytes unchanged.
			e.WasOriginallySigned = e.IsSigned;

			return e;
		}

		/// <summary>
		/// Returns null when the entity is not an attached S/MIME signature or when any step
		/// throws. sourceEntity is switched to binary transfer encoding before decoding, so that
		/// change stays in place even if decoding then fails. On success, the inner entity is
		/// parsed from the CMS encapsulated content and gets copies of the outer entity's non-MIME
		/// headers.
		/// </summary>
		internal static Entity DeserializeAttachedSMIMESignature(ContentEntity sourceEntity, bool keepSourceData = false)
		{
			if (!sourceEntity.IsSMIMEAttachedSignature)
				return null;
			try
			{
				sourceEntity.UpdateTransferEncoding(TransferEncodingType.Binary, true);
				var cms = MimeCryptoService.Default.DecodeCmsSignedData(sourceEntity.Content, false).EncapsulatedContent;
				using (Reader r = new StreamReader(new MemoryStream(cms.Content), true))
				{
					var unsigned = DeserializeEntity(r, keepSourceData);
					unsigned.Headers.AddRange(from header in sourceEntity.Headers where !header.IsMimeHeader select header.Clone());
					return unsigned;
				}
			}
			catch { }
			return null;
		}

		private static void SerializeMultipartEntity(MultipartEntity entity, Stream output, Func<byte[], byte[]> contentTransform)
		{
			// A multipart that was signed when parsed and still keeps its source bytes is written
			// back byte for byte, because re-serializing could change the bytes the signature
			// covers.
			if (entity.IsSigned && entity.WasOriginallySigned && entity.SourceData != null)
			{
				output.Write(entity.SourceData, 0, entity.SourceData.Length);
				return;
			}
			// Holds the closing "--boundary--". Leaving off its last two bytes gives the opening
			// delimiter "--boundary".
			var boundaryRule = RalsaLin.Office.Util.ToAscii("--" + entity.Boundary + "--");
			// Non-multipart parts whose body is RTF are left out of the output.
			foreach (var e in from c in entity where c.IsMultipart || !c.IsBodyRtf()	select c)
			{
				output.Write(boundaryRule, 0, boundaryRule.Length - 2);
				output.Write(CharProcessor.CrLf, 0, CharProcessor.CrLf.Length);
				SerializeEntity(e, output, contentTransform, false);
				// Signed multiparts get an extra CRLF after each part.
				if (entity.IsSigned)
					output.Write(CharProcessor.CrLf, 0, CharProcessor.CrLf.Length);
			}
			output.Write(boundaryRule, 0, boundaryRule.Length);
			output.Write(CharProcessor.CrLf, 0, CharProcessor.CrLf.Length);
		}

		private static void SerializeEntity(Entity entity, Stream output, Func<byte[], byte[]> contentTransform, bool skipBcc)
		{
			SerializeHeaders(entity.Headers, output, skipBcc);
			output.Write(CharProcessor.CrLf, 0, CharProcessor.CrLf.Length);
			if (entity.IsMultipart)
			{
				SerializeMultipartEntity((MultipartEntity)entity, output, contentTransform);
				return;
			}
			var content = GetContent((ContentEntity)entity, contentTransform);
			if (content != null && content.Length > 0)
				output.Write(content, 0, content.Length);
			// The CRLF is written even when the content is null or empty, so the next delimiter
			// always starts on a new line.
			output.Write(CharProcessor.CrLf, 0, CharProcessor.CrLf.Length);
		}

		private static byte[] GetContent(ContentEntity contentEntity, Func<byte[], byte[]> contentTransform)
		{
			if (contentTransform != null)
				return contentTransform(contentEntity.Content);
			return contentEntity.Content;
		}

		public static HeaderCollection DeserializeHeaders(Reader input)
		{
			return DeserializeHeaders(input, false);
		}

		public static string DeserializeText(Reader input)
		{
			var bodyBuilder = new System.Text.StringBuilder();
			do
			{
				// Each code is cast straight to char, so byte values map one-to-one to characters
				// 0–255.
				bodyBuilder.Append((char)input.Current);
			} while (input.ReadNext());
			return bodyBuilder.ToString();
		}

		public static HeaderCollection DeserializeHeaders(Reader input, bool ignoreEmpty)
		{
			var headers = new List<Header>();
			while (input.Current >= 0)
			{
				try
				{
					headers.Add(HeaderSerializer.Deserialize(input));
				}
				catch (FormatException)
				{
					if (!ignoreEmpty)
						throw;
					// When errors are ignored, a 0 or 1 byte is stepped over before the loop tries
					// again.
					if (input.Current == 0 || input.Current == 1)
						input.ReadNext();
				}
				catch (EndOfStreamException)
				{
					if (!ignoreEmpty)
						throw;
					break;
				}
				// A CR followed by a complete line break is the blank line that ends the header
				// block.
				if (input.Current == CharProcessor.Cr && CharProcessor.SkipLineBreak(input))
					break;
			}
			return new HeaderCollection(headers);
		}

		public static void SerializeHeaders(IEnumerable<Header> headers, Stream output, bool skipBcc = false)
		{
			foreach (var header in headers)
			{
				if (!skipBcc || header.Id != HeaderId.Bcc)
					HeaderSerializer.Serialize(header, output);
			}
		}

		public static void Serialize(Entity entity, Stream output, Func<byte[], byte[]> contentTransform = null, bool skipBcc = false, bool ignoreHeaderLookup = false)
		{
			// Headers that may appear at most once. A second occurrence of any of them throws
			// FormatException, even when ignoreHeaderLookup is true.
			var lookupMap = new Dictionary<HeaderId, bool>
			{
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
				{ HeaderId.Subject, false },
			};

			foreach (var header in entity.Headers)
			{
				bool value;
				if (lookupMap.TryGetValue(header.Id, out value))
				{
					if (value == false)
						lookupMap[header.Id] = true;
					else
						throw new FormatException("Message can contain only one '" + header.Name + ":' header.");
				}
			}
			// These additions change entity.Headers itself, not a copy made for output.
			if (!ignoreHeaderLookup)
			{
				if (!lookupMap[HeaderId.Date])
					entity.Headers.Add(new Header(HeaderId.Date, DateTimeSerializer.FormatUnquoted(DateTime.Now)));
				else if (!lookupMap[HeaderId.Version])
					entity.Headers.Add(new Header(HeaderId.Version, "1.0"));
			}
			SerializeEntity(entity, output, contentTransform, skipBcc);
		}
	}
}
