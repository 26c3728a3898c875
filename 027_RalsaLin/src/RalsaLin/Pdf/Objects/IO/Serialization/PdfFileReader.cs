/*
 * Parses a PDF file's byte layout: the header line, the startxref footer, classic cross-reference
 * tables, the trailer, indirect objects and stream bodies, and it decrypts strings and stream data
 * through the file's security handler. Fields and resetters carry state that must be set before a
 * read and restored after it: the decryption switch, the id of the object being read, and a
 * deferred context for one hexadecimal string key. Each setter returns a disposable that restores
 * the earlier value, so callers wrap reads in using blocks and nesting restores state in reverse
 * order. Stream bodies are not loaded while parsing; ReadStream records an offset and length, and
 * ReadStreamData later reads and decrypts them. Most checks have a relaxed branch, chosen by
 * Settings.isNotStrict, that tolerates common layout deviations.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

using RalsaLin.Binary;
using RalsaLin.IO;

using static System.StringComparison;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
	internal sealed class PdfFileReader : PdfObjectStoreReader
	{
		#region Fields

		/// <summary>
		/// Matches "%PDF-" plus a single-digit major and minor version that must be followed
		/// directly by an end-of-line; the named groups give the version digits.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Regex fileHeaderRegex = RegexHelper.Create(@"%((PDF-(?<major>\d)\.(?<minor>\d))|(!PS−Adobe−\d\.\d PDF−(?<major>\d)\.(?<minor>\d)))(?=\r\n|\n|\r)", RegexOptions.ExplicitCapture | RegexOptions.CultureInvariant);
		/// <summary>
		/// Same as the strict header pattern but allows any other characters between the version
		/// and the end-of-line.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Regex fileHeaderRelaxedRegex = RegexHelper.Create(@"%((PDF-(?<major>\d)\.(?<minor>\d))|(!PS−Adobe−\d\.\d PDF−(?<major>\d)\.(?<minor>\d)))[^\r\n]*(?=\r\n|\n|\r)", RegexOptions.ExplicitCapture | RegexOptions.CultureInvariant);
		/// <summary>
		/// RightToLeft makes the search find the last footer in the scanned range; the offset may
		/// have leading zeros and keeps at most 18 digits, so it always fits a long, and %%EOF must
		/// end the data or be followed by an end-of-line.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Regex fileFooterRegex = RegexHelper.Create(@"(\r\n|\n|\r)startxref(\r\n|\n|\r)0*(?<offset>\d{1,18})(\r\n|\n|\r)%%EOF(\z|\r\n|\n|\r)", RegexOptions.ExplicitCapture | RegexOptions.RightToLeft | RegexOptions.CultureInvariant);
		/// <summary>
		/// Relaxed footer: spaces may sit between startxref and the number or after it, several
		/// line breaks may come before %%EOF, and nothing is required after it.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Regex fileFooterRelaxedRegex = RegexHelper.Create(@"(\r\n|\n|\r)startxref(\r\n|\n|\r| )+0*(?<offset>\d{1,18})[ ]*(\r\n|\n|\r)+%%EOF", RegexOptions.ExplicitCapture | RegexOptions.RightToLeft | RegexOptions.CultureInvariant);
		/// <summary>
		/// The optional leading LF or CRLF lets a match start before the end-of-line, so a length
		/// computed from the match position leaves that end-of-line out of the data.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly Regex endStreamRegex = RegexHelper.Create(@"(\n|\r\n)?endstream(\0|\t|\n|\f|\r| )", RegexOptions.CultureInvariant);

		/// <summary>
		/// While true, DecryptString and ReadStreamData return the bytes untransformed.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool doNotDecrypt;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private DoNotDecryptHexadecimalStringDictionaryEntryContext doNotDecryptHexadecimalStringDictionaryEntryContext;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfIndirectObjectIdentifier currentObjectId;

		#endregion

		#region Initialization

		internal PdfFileReader(Stream stream, PdfFileReaderSettings settings) : base(new SeekableByteStreamReader(stream, true), settings)
		{
		}

		#endregion

		#region Properties

		public new PdfFileReaderSettings Settings
		{
			get
			{
				return (PdfFileReaderSettings)base.Settings;
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// Uses the collection's own file section as the section for the object context.
		/// </summary>
		internal new ObjectContextResetter SetObjectContext(PdfFileObjectCollection value)
		{
			return SetObjectContext(value, value.FileSection);
		}
		internal DoNotDecryptResetter SetDoNotDecrypt()
		{
			// The resetter captures the previous value before it is overwritten, so disposing it
			// restores the outer state even when calls are nested.
			DoNotDecryptResetter resetter = new DoNotDecryptResetter(this);
			this.doNotDecrypt = true;
			return resetter;
		}
		internal DoNotDecryptHexadecimalStringDictionaryEntryContext SetDoNotDecryptHexadecimalStringDictionaryEntry(PdfName key)
		{
			// Replaces any existing context; the caller must dispose the returned context to
			// re-read, with decryption, the entries that were not marked.
			return this.doNotDecryptHexadecimalStringDictionaryEntryContext = new DoNotDecryptHexadecimalStringDictionaryEntryContext(this, key);
		}
		internal CurrentObjectIdResetter ResetCurrentObjectId()
		{
			return SetCurrentObjectId(PdfIndirectObjectIdentifier.Undefined);
		}
		private CurrentObjectIdResetter SetCurrentObjectId(PdfIndirectObjectIdentifier value)
		{
			CurrentObjectIdResetter resetter = new CurrentObjectIdResetter(this);
			this.currentObjectId = value;
			return resetter;
		}

		#region Low-level reading - Has position, but reader is positioned at the preceeding character (implementation dependent)

		protected override PdfDictionaryEntry ReadHexadecimalStringDictionaryEntry(PdfDictionary dictionary, PdfName key)
		{
			PdfDictionaryEntry entry;
			// A matching key is read undecrypted, and the dictionary and its start position are
			// recorded so the context's Dispose can re-read the entry with decryption unless Mark
			// is called for that dictionary.
			if (this.doNotDecryptHexadecimalStringDictionaryEntryContext != null && key.Equals(this.doNotDecryptHexadecimalStringDictionaryEntryContext.Key))
			{
				using (SetDoNotDecrypt())
				{
					this.doNotDecryptHexadecimalStringDictionaryEntryContext.Add(dictionary, Position);
					entry = base.ReadHexadecimalStringDictionaryEntry(dictionary, key);
				}
			}
			else
				entry = base.ReadHexadecimalStringDictionaryEntry(dictionary, key);
			return entry;
		}

		protected override PdfStream ReadStream(PdfDictionary dictionary)
		{
			// Reads the body position and length, checks them against the file size, and records
			// them for a lazy load; the bytes themselves are read later by ReadStreamData.
			ReadKeyword("stream", 27);
			var stream = PdfStream.Create(dictionary);
			var dataPosition = GetStreamDataPosition();
			long length = ReadStreamLength(stream);
			if (length < 0 || length > this.BaseStream.Length - dataPosition)
			{
				if (!Settings.isNotStrict)
					throw new InvalidPdfFileException("Stream length is outside the bounds of the PDF file.", 27);
				// In relaxed mode a Length outside the file is replaced by 0, so the endstream
				// search below, which runs from the data start, sets the real length.
				length = 0;
			}
			ReadStreamDataEnd(length);
			long position;
			// In relaxed mode, when endstream is not where Length points, the keyword is searched
			// for from the data start. Example: data at 100, Length 50, match at 180 gives a new
			// length of 80, which is written back to /Length.
			if (!PeekKeyword("endstream") && Settings.isNotStrict &&
				Match(endStreamRegex, dataPosition, SeekOrigin.Begin, 12, this.BaseStream.Length - dataPosition, Settings.isNotStrict ? 1024 : 0, out position).Success)
			{
				using (dictionary.SetTemporaryTransparent())
					dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(length = position - dataPosition);
				SetReaderPosition(position);
				SkipWhiteSpacesAndComments();
			}
			ReadKeyword("endstream", 27);
			stream.data = new PdfStreamData(stream.Filter, stream.DecodeParms) { source = new PdfStreamPdfFileDataSource(dataPosition, length) };
			OnContainerObjectRead(stream);
			return stream;
		}
		/// <summary>
		/// A direct or indirect integer /Length wins; a missing or non-integer value falls back to
		/// stream.Length.
		/// </summary>
		private long ReadStreamLength(PdfStream stream)
		{
			PdfBasicObject lengthValue;
			if (stream.Dictionary.TryGetValue(PdfStream.LengthEntryInfo.Key, out lengthValue))
			{
				if (lengthValue.IsIndirect)
				{
					// The id is reset so that reading the referenced length object does not run
					// under the enclosing object's id.
					using (ResetCurrentObjectId())
					{
						var lengthIo = (PdfIndirectObject)lengthValue;
						if (lengthIo.Root == null)
							throw new InvalidPdfFileException("Stream length is indirect object and therefore stream cannot be parsed.", 464);
						lengthValue = lengthIo.Value;
					}
				}
				if (lengthValue.ObjectType == PdfBasicObjectType.Number)
				{
					var length = lengthValue as PdfInteger;
					if (length != null)
						return length.Value;
				}
			}
			return stream.Length;
		}
		/// <summary>
		/// Reads length bytes at position and then puts the base stream back where it was, so the
		/// read does not disturb the parser's position.
		/// </summary>
		internal PdfStreamMemoryDataSource ReadStreamData(long position, long length, PdfStream parentStream, PdfFile file)
		{
			var s = BaseStream;
			if (position < 0 || length < 0 || position > s.Length || length > s.Length - position)
				throw new InvalidPdfFileException("Stream length is outside the bounds of the PDF file.", 27);
			long oldPosition = s.Position;
			s.Position = position;
			byte[] buffer = new byte[length];
			s.Read(buffer, 0, buffer.Length);
			s.Position = oldPosition;
			if (doNotDecrypt)
				return PdfStreamMemoryDataSource.FromArray(buffer);
			var securityHandler = file.SecurityHandler;
			if (securityHandler != null)
			{
				int offset = 0;
				int count = buffer.Length;
				byte[] dataBuffer;
				int dataOffset;
				int dataLength;
				// Decryption uses the id of the stream's own indirect parent.
				if (securityHandler.Transform(PdfStreamDataMode.Read, parentStream.IndirectParent.Id,
					buffer, offset, count, parentStream,
					out dataBuffer, out dataOffset, out dataLength))
				{
					// When decryption changes the size, /Length is updated to the decrypted size.
					if (dataLength != count)
					{
						using (parentStream.Dictionary.SetTemporaryTransparent())
							parentStream.Dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(dataLength);
					}
					// Output in another array is copied into the original buffer when it fits, or
					// else into a new array of the exact size. Example: 48 input bytes decrypted
					// to 32 in a new array become buffer[0..32) with /Length set to 32.
					if (dataBuffer != buffer)
					{
						if (dataLength <= count)
						{
							Buffer.BlockCopy(dataBuffer, dataOffset, buffer, offset, dataLength);
							count = dataLength;
						}
						else
						{
							byte[] newBuffer = new byte[dataLength];
							Buffer.BlockCopy(dataBuffer, dataOffset, newBuffer, 0, dataLength);
							buffer = newBuffer;
							count = dataLength;
						}
					}
					else
					{
						// When the handler works in place, the returned offset and length select
						// the result inside the original buffer.
						offset = dataOffset;
						count = dataLength;
					}
					return PdfStreamMemoryDataSource.FromArraySegment(new ByteArraySegment(offset, offset + count, buffer));
				}
			}
			return PdfStreamMemoryDataSource.FromArray(buffer);
		}

		/// <summary>
		/// Strings are decrypted with currentObjectId, so this must run inside the scope of the
		/// owning indirect object.
		/// </summary>
		protected override ByteArrayRefSegment DecryptString(ByteArrayRefSegment value)
		{
			if (doNotDecrypt)
				return value;
			var securityHandler = ParentEntryFileSection.File.SecurityHandler;
			if (securityHandler != null)
			{
				byte[] buffer = value.ArrayRef.Array;
				int offset = value.Offset;
				int count = value.NextOffset - value.Offset;
				byte[] dataBuffer;
				int dataOffset;
				int dataLength;
				if (securityHandler.Transform(PdfStreamDataMode.Read, this.currentObjectId, buffer, offset, count, null,
					out dataBuffer, out dataOffset, out dataLength))
				{
					if (dataBuffer != buffer)
					{
						// Output in a different array replaces the reader's last buffered string
						// instead of being sliced from the original array.
						return ReplaceLastBufferedString(value, dataBuffer, dataOffset, dataLength);
					}
					if (dataOffset != offset || dataLength != count)
						return value.GetRange(dataOffset - offset, dataLength);
					return value;
				}
			}
			return value;
		}
		/// <summary>
		/// Consumes the end-of-line after 'stream' and returns the offset of the first data byte.
		/// Strict mode accepts LF or CRLF; relaxed mode also accepts a lone CR and leading spaces.
		/// </summary>
		private long GetStreamDataPosition()
		{
			while (true)
			{
				switch (PeekByte())
				{
					case '\r':
						ReadByte();
						if (Settings.isNotStrict && PeekByte() != '\n')
							return Position;
						// After a CR, the loop runs again so that the LF of a CRLF is consumed.
						continue;
					case '\n':
						ReadByte();
						return Position;
					case ' ':
						if (Settings.isNotStrict)
						{
							SkipSpaces();
							continue;
						}
						break;
				}
				// Any other byte goes to ReplaceNextCharacter with LF and CR as the expected
				// characters, and the loop then retries.
				ReplaceNextCharacter("The keyword 'stream' that follows the stream dictionary must be followed by an end-of-line marker consisting of either a CARRIAGE RETURN and a LINE FEED or just a LINE FEED, and not by a CARRIAGE RETURN alone.",
					PeekByte(), "\n\r", 27);
			}
		}
		/// <summary>
		/// Jumps over the data and consumes at most one CRLF, CR or LF, leaving the reader at
		/// endstream in a well-formed file.
		/// </summary>
		private void ReadStreamDataEnd(long streamDataLength)
		{
			SetReaderPosition(Position + streamDataLength);
			switch (PeekByte())
			{
				case '\r':
					ReadByte();
					if (PeekByte() == '\n')
						ReadByte();
					break;
				case '\n':
					ReadByte();
					break;
			}
		}
		internal void ReadIndirectObject(long position, PdfIndirectObject obj)
		{
			// The object context and the position are both restored afterwards; in relaxed mode
			// the endobj keyword is not required.
			using (SetObjectContext(obj))
			{
				using (SetPosition(position))
					ReadIndirectObject(obj, Settings.isNotStrict);
			}
		}
		internal void ReadRootIndirectObject(long position, PdfIndirectObject obj, bool isRoot = true)
		{
			using (ResetCurrentObjectId())
			{
				if (isRoot)
				{
					// For a root object the position is not restored, so the reader stays after
					// the object, and endobj is always checked.
					SetPosition(position);
					ReadIndirectObject(obj, false);
				}
				else
				{
					using (SetPosition(position))
						ReadIndirectObject(obj, Settings.isNotStrict);
				}
			}
		}
		private void ReadIndirectObject(PdfIndirectObject obj, bool skipEndObj)
		{
			// Every string inside the object is decrypted with the id just read, until the scope
			// ends.
			using (SetCurrentObjectId(ReadIndirectObjectId()))
			{
				SkipWhiteSpacesAndComments();
				obj.SetInitialValue(ReadIndirectObjectValue(obj, true));
				if (!skipEndObj)
				{
					SkipWhiteSpacesAndComments();
					ReadKeyword("endobj", 29);
				}
				OnContainerObjectRead(obj);
			}
		}
		internal PdfIndirectObjectIdentifier ReadIndirectObjectId(long position)
		{
			using (SetPosition(position))
				return ReadIndirectObjectId();
		}
		internal PdfIndirectObjectIdentifier ReadIndirectObjectId()
		{
			// Parses "objectNumber generationNumber obj", allowing whitespace and comments between
			// the tokens.
			if (Settings.isNotStrict)
				SkipWhiteSpacesAndComments();
			int objectNumber = ReadObjectIdentifierNumber();
			SkipWhiteSpacesAndComments();
			int generationNumber = ReadObjectIdentifierNumber();
			SkipWhiteSpacesAndComments();
			ReadKeyword("obj", 29);
			return new PdfIndirectObjectIdentifier(objectNumber, generationNumber);
		}
		/// <summary>
		/// Table entries are fixed-width lines, so entries are skipped by arithmetic and parsed
		/// later on demand; crLength is the assumed entry width, 20 bytes by default.
		/// </summary>
		internal PdfCrossReferenceSection ReadCrossReferenceTableSection()
		{
			//Note:RELAXED
			int crLength = 20;
			SkipWhiteSpacesAndComments();
			ReadKeyword("xref", 48);
			SkipWhiteSpacesAndComments();
			var subsections = new List<PdfCrossReferenceSubsection>();
			while (true)
			{
				int next = PeekByte();
				// The section ends at the first byte that is not a digit, such as the 't' of
				// trailer.
				if (next < '0' || next > '9')
					break;
				var subsection = ReadCrossReferenceTableSubsection();
				subsections.Add(subsection);
				// In relaxed mode each entry is probed at byte 18. Example: "0000000017 00000 n"
				// is 18 bytes, so a '\n' at byte 18 means a 19-byte entry with a one-byte
				// end-of-line, and a later 20-byte entry switches the width back.
				if (Settings.isNotStrict && subsection.Count > 0)
				{
					for (int i = 0; i < subsection.Count; i++)
					{
						using (SetPosition(Position + 18))
						{
							if (PeekByte() == '\n')
							{
								subsection.SetEntryLength(i, crLength = 19);
							}
							else
							{
								if (crLength == 19)
									crLength = 20;
							}
						}
						SetReaderPosition(Position + crLength);
					}
				}
				else
					SetReaderPosition(Position + (long)subsection.Count * crLength);
			}
			//Note:POSSIBLY_CORRUPT_REVISION
			if (Settings.isNotStrict && subsections.Count > 0 && subsections[0].FirstObjectNumber == 1)
			{
				var subsection = subsections[0];
				PdfCrossReferenceEntry entry;
				subsection.SetEntry(0, entry = ReadCrossReferenceTableEntry(subsection.FirstEntryPosition));
				if (entry.EntryType == PdfCrossReferenceEntryType.Free &&
					entry.ByteOffsetOrObjectNumber == 0L &&
					entry.generationNumberOrObjectIndex == ushort.MaxValue)
				{
					subsections[0] = new PdfCrossReferenceSubsection(0, subsection.Count, subsection.FirstEntryPosition);
				}
			}
			// crLength passed here is the width of the last entry probed.
			return new PdfCrossReferenceSection(subsections, true, crLength);
		}
		/// <summary>
		/// Subsection header: first object number, one space, then a count that ends at whitespace
		/// or '%'.
		/// </summary>
		private PdfCrossReferenceSubsection ReadCrossReferenceTableSubsection()
		{
			//Note:RELAXED
			int firstObjectNumber = ReadInt32(
				" ",
				"Invalid character was detected while reading a PDF cross-reference table subsection.", 48);
			ReadSpace(
				"Invalid character was detected while reading a PDF cross-reference table subsection.", 48);
			int count = ReadInt32(
				"\0\t\n\f\r %",
				"Invalid character was detected while reading a PDF cross-reference table subsection.", 48);
			SkipWhiteSpacesAndComments();
			return new PdfCrossReferenceSubsection(firstObjectNumber, count, Position);
		}
		internal PdfCrossReferenceEntry ReadCrossReferenceTableEntry(long position)
		{
			using (SetPosition(position))
				return ReadCrossReferenceTableEntry();
		}
		/// <summary>
		/// Entry layout: 10-digit offset, space, 5-digit generation, space, 'n' or 'f', then a
		/// two-byte end-of-line. Example: "0000000017 00000 n" gives offset 17, generation 0 and
		/// type Table.
		/// </summary>
		private PdfCrossReferenceEntry ReadCrossReferenceTableEntry()
		{
			long byteOffset = 0;
			for (int i = 0; i < 10; i++)
				byteOffset = byteOffset * 10L + ReadCrossReferenceTableEntryDigit();
			ReadCrossReferenceTableEntrySpace();
			int generationNumber = 0;
			for (int i = 0; i < 5; i++)
				generationNumber = generationNumber * 10 + ReadCrossReferenceTableEntryDigit();
			ReadCrossReferenceTableEntrySpace();
			PdfCrossReferenceEntryType entryType = ReadCrossReferenceTableEntryType();
			ReadCrossReferenceTableEntryEndOfLine();
			return new PdfCrossReferenceEntry(entryType, byteOffset, generationNumber);
		}
		private int ReadCrossReferenceTableEntryDigit()
		{
			//Note:NON_WHITE_SPACE
			while (true)
			{
				int next = PeekByte();
				if (next >= '0' && next <= '9')
					return ReadByte() - '0';
				//Note:RELAXED
				ReplaceNextCharacter("Invalid character was detected while reading a PDF cross-reference table entry.", PeekByte(), "0123456789", 49);
			}
		}
		private void ReadCrossReferenceTableEntrySpace()
		{
			ReadSpace("Invalid character was detected while reading a PDF cross-reference table entry.", 49);
		}
		private PdfCrossReferenceEntryType ReadCrossReferenceTableEntryType()
		{
			while (true)
			{
				switch (PeekByte())
				{
					case 'f':
						ReadByte();
						return PdfCrossReferenceEntryType.Free;
					case 'n':
						ReadByte();
						return PdfCrossReferenceEntryType.Table;
				}
				//Note:RELAXED
				ReplaceNextCharacter("Invalid character was detected while reading a PDF cross-reference table entry.", PeekByte(), "nf", 49);
			}
		}
		/// <summary>
		/// Accepts " \r", " \n" and "\r\n", and also "\r\r"; a lone '\n' is accepted only in
		/// relaxed mode. secondChar holds the first end-of-line byte already read, or 0 if none.
		/// </summary>
		private void ReadCrossReferenceTableEntryEndOfLine()
		{
			int secondChar = 0;
			while (true)
			{
				switch (PeekByte())
				{
					case '\r':
						if (secondChar == 0)
						{
							secondChar = ReadByte();
							continue;
						}
						//Note:RELAXED
						if (secondChar == ' ' || secondChar == '\r')
						{
							ReadByte();
							return;
						}
						ReplaceNextCharacter("Invalid character was detected while reading a PDF cross-reference table entry.", PeekByte(), "\n", 49);
						continue;
					case '\n':
						//Note:RELAXED
						if (secondChar == 0 && !Settings.isNotStrict)
						{
							ReplaceNextCharacter("Invalid character was detected while reading a PDF cross-reference table entry.", PeekByte(), " \r", 49);
							continue;
						}
						ReadByte();
						return;
					case ' ':
						if (secondChar == 0)
						{
							secondChar = ReadByte();
							continue;
						}
						ReplaceNextCharacter("Invalid character was detected while reading a PDF cross-reference table entry.", PeekByte(),
							secondChar == ' ' ? "\n\r" : "\n", 49);
						continue;
				}
				// The expected-character list depends on what has been read: any of space, CR or
				// LF first, LF or CR after a space, and LF after a CR.
				ReplaceNextCharacter("Invalid character was detected while reading a PDF cross-reference table entry.", PeekByte(),
					secondChar == ' ' ? "\n\r" : (secondChar == 0 ? " \r\n" : "\n"), 49);
			}
		}
		internal PdfDictionary ReadFileTrailer()
		{
			// Parses "trailer", then "<<", and then hands over to the shared dictionary content
			// reader.
			if (Settings.isNotStrict)
				SkipWhiteSpacesAndComments();
			ReadKeyword("trailer", 50);
			SkipWhiteSpacesAndComments();
			ReadCharacter('<', "PDF file trailer dictionary must start with keyword 'trailer' and dictionary start sequence '<<'.", 50);
			ReadCharacter('<', "PDF file trailer dictionary must start with keyword 'trailer' and dictionary start sequence '<<'.", 50);
			return ReadDictionaryContent();
		}
		internal PdfFileHeader ReadFileHeader(Regex fileHeaderRegex)
		{
			long position;
			// Searches the first 1024 bytes, and the match may start at any offset inside them.
			var match = Match(fileHeaderRegex, 0, SeekOrigin.Begin, 24, 1024, 1024, out position);
			if (!match.Success)
				throw new InvalidPdfFileException("PDF file does not contain a valid PDF file header line (%PDF-N.n) in the first 1024 bytes.", 47);
			// Value leaves out the leading '%', and the versions are taken from the first
			// character of each digit group.
			var h = new PdfFileHeader()
			{
				Value = match.Value.Substring(1),
				MajorVersion = match.Groups["major"].Value[0] - '0',
				MinorVersion = match.Groups["minor"].Value[0] - '0'
			};
			SetReaderPosition(position + match.Length);
			SkipEndOfLine();
			long binaryCharsPos = Position;
			string binaryChars = ReadComment();
			// A binary-marker comment on the next line is counted in the header Length; otherwise
			// Length stops at the start of that line. Example: "%PDF-1.7\n" at 0 followed by
			// another comment gives Length 9.
			if (PdfFileHeader.IsBinaryCharacters(binaryChars))
			{
				h.BinaryCharacters = binaryChars;
				h.Length = Position - position;
			}
			else
			{
				h.BinaryCharacters = string.Empty;
				h.Length = binaryCharsPos - position;
			}
			h.Position = position;
			return h;
		}
		internal PdfFileHeader ReadFileHeader()
		{
			return ReadFileHeader(Settings.isNotStrict ? fileHeaderRelaxedRegex : fileHeaderRegex);
		}
		/// <summary>
		/// Returns null when the next token does not start with 's'; otherwise parses the byte
		/// offset after startxref and consumes the end-of-line and the comment that follows.
		/// </summary>
		internal long? ReadFileFooter()
		{
			SkipWhiteSpacesAndComments();
			if (PeekByte() == 's')
			{
				ReadKeyword("startxref", 50);
				//Note:RELAXED - Number MUST come in a new line. Spaces or other non-EOL whitespaces are not accepted.
				if (Settings.isNotStrict)
				{
					bool isWhitespace;
					do
					{
						switch (PeekByte())
						{
							case '\n':
							case '\r':
								isWhitespace = true;
								SkipEndOfLine();
								break;
							case ' ':
								isWhitespace = true;
								SkipSpaces();
								break;
							default:
								isWhitespace = false;
								break;
						}
					} while (isWhitespace);
				}
				else
					SkipEndOfLine();
				long lastCrossReferenceByteOffset = ReadInt64(Settings.isNotStrict ? " \r\n" : "\r\n",
					"Invalid character was detected while reading a number.", 50);
				if (Settings.isNotStrict)
					SkipSpaces();
				SkipEndOfLine();
				//Note:RELAXED
				if (Settings.isNotStrict)
				{
					while (PeekByte() == '\r' || PeekByte() == '\n')
						SkipEndOfLine();
				}
				ReadComment();
				return lastCrossReferenceByteOffset;
			}
			return null;
		}
		/// <summary>
		/// Scans backward from the end of the file, over the last 1057 bytes in strict mode and
		/// over the whole file in relaxed mode, and returns -1 when no footer matches.
		/// </summary>
		internal long TryGetLastCrossReferenceSectionStart()
		{
			long position;
			var match = Match(Settings.isNotStrict ? fileFooterRelaxedRegex : fileFooterRegex, 0, SeekOrigin.End, 40, Settings.isNotStrict ? long.MaxValue : 1057, 1057, out position);
			if (!match.Success)
				return -1;
			return long.Parse(match.Groups["offset"].Value, NumberStyles.None, NumberFormatInfo.InvariantInfo);
		}
		internal long GetLastCrossReferenceSectionStart()
		{
			long startOfLastCrossReferenceSection = TryGetLastCrossReferenceSectionStart();
			if (startOfLastCrossReferenceSection < 0)
				throw new InvalidPdfFileException("PDF file does not contain a valid PDF file footer lines (startxref, Byte_offset_of_last_cross-reference_section and %%EOF) in the last 1024 bytes.", 50);
			return startOfLastCrossReferenceSection;
		}
		/// <summary>
		/// Saves the reader position, seeks the base stream to seekOffset from seekOrigin, runs the
		/// regex match over at most searchLength bytes, and restores the position when the saved
		/// state is disposed.
		/// </summary>
		private Match Match(Regex regex, long seekOffset, SeekOrigin seekOrigin, int matchMaxLength, long searchLength, int bufferLength, out long position)
		{
			using (var state = SetPosition(Position))
			{
				var reader = this.BaseStream;
				reader.Seek(-1, SeekOrigin.Current);
				reader.Seek(seekOffset, seekOrigin);
				return reader.Match(regex, matchMaxLength, searchLength, bufferLength, out position);
			}
		}

		#endregion

		#endregion

		#region Nested types

		internal readonly struct DoNotDecryptResetter : IDisposable
		{
			private readonly PdfFileReader reader;
			private readonly bool oldDoNotDecrypt;
			public DoNotDecryptResetter(PdfFileReader reader)
			{
				this.reader = reader;
				this.oldDoNotDecrypt = reader.doNotDecrypt;
			}
			public void Dispose()
			{
				this.reader.doNotDecrypt = this.oldDoNotDecrypt;
			}
		}
		/// <summary>
		/// Collects dictionaries whose Key entry was read undecrypted; Mark keeps an entry as raw,
		/// and Dispose re-reads every unmarked entry with decryption.
		/// </summary>
		internal sealed class DoNotDecryptHexadecimalStringDictionaryEntryContext : IDisposable
		{
			#region Nested types

			private sealed class EntryInfo
			{
				public readonly long Position;
				public bool Marked;
				public EntryInfo(long position)
				{
					this.Position = position;
				}
			}

			#endregion

			#region Fields

			private readonly PdfFileReader reader;
			public readonly PdfName Key;
			private readonly Dictionary<PdfDictionary, EntryInfo> entries = new Dictionary<PdfDictionary, EntryInfo>();

			#endregion

			#region Initialization

			public DoNotDecryptHexadecimalStringDictionaryEntryContext(PdfFileReader reader, PdfName key)
			{
				this.reader = reader;
				this.Key = key;
			}

			#endregion

			#region Methods

			internal void Add(PdfDictionary dictionary, long position)
			{
				this.entries[dictionary] = new EntryInfo(position);
			}
			public void Mark(PdfDictionary dictionary)
			{
				EntryInfo entry;
				if (dictionary != null && this.entries.TryGetValue(dictionary, out entry))
					entry.Marked = true;
			}
			public void Dispose()
			{
				// Clearing the field first makes the re-read below take the ordinary, decrypting
				// path of ReadHexadecimalStringDictionaryEntry instead of being recorded again.
				this.reader.doNotDecryptHexadecimalStringDictionaryEntryContext = null;
				foreach (var i in this.entries)
				{
					var info = i.Value;
					if (!info.Marked)
					{
						var dictionary = i.Key;
						var ioRoot = dictionary.IndirectRoot;
						// The re-read runs at the recorded position with the id and context of the
						// dictionary's owning indirect object, so decryption uses that object's
						// id.
						using (dictionary.SetTemporaryTransparent())
						using (this.reader.SetPosition(info.Position))
						using (this.reader.SetCurrentObjectId(ioRoot.Id))
						using (this.reader.SetObjectContext(ioRoot))
						{
							var entry = this.reader.ReadHexadecimalStringDictionaryEntry(dictionary, this.Key);
							dictionary[entry.Key] = entry.Value;
						}
					}
				}
			}

			#endregion
		}
		/// <summary>
		/// Captures currentObjectId at creation and restores it on Dispose.
		/// </summary>
		internal readonly struct CurrentObjectIdResetter : IDisposable
		{
			private readonly PdfFileReader reader;
			private readonly PdfIndirectObjectIdentifier oldObjectId;
			public CurrentObjectIdResetter(PdfFileReader reader)
			{
				this.reader = reader;
				this.oldObjectId = reader.currentObjectId;
			}
			public void Dispose()
			{
				this.reader.currentObjectId = this.oldObjectId;
			}
		}

		#endregion
	}
}
