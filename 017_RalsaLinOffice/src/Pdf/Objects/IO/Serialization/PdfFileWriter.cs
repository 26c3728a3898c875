/*
 * Serializes a complete PDF file on top of the shared object-store writer: the header, indirect
 * objects wrapped in "obj"/"endobj", cross-reference table sections, the trailer and the startxref
 * footer. WriteIndirectObject stores the id of the object being written in currentObjectId, and
 * WriteStream and EncryptString pass that id to the security handler, so each object's data is
 * transformed with its own id. Encryption applies only after SetSecurityHandler has been called
 * and while doNotEncrypt is false. WriteIndirectObject and WriteCrossReferenceTableSection return
 * the byte offset where they started, which a caller can record in cross-reference entries and
 * pass to WriteFileFooter.
 */
namespace RalsaLin.Office.Pdf.Objects.IO.Serialization
{
	using System;
	using System.Diagnostics;
	using sio = global::System.IO;
	using dio = global::RalsaLin.Office.IO;
	using dbin = global::RalsaLin.Office.Binary;

	internal class PdfFileWriter : PdfObjectStoreWriter
	{
		#region Fields

		/// <summary>
		/// When true, WriteStream and EncryptString bypass the security handler. It is changed only
		/// through SetDoNotEncrypt, so the previous value can be restored.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool doNotEncrypt;
		/// <summary>
		/// Holds the id of the indirect object being written, and is Undefined outside
		/// WriteIndirectObject. It is passed to every security handler transform.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfIndirectObjectIdentifier currentObjectId;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private IPdfSecurityHandler securityHandler;

		#endregion

		#region Constructors

		internal PdfFileWriter(sio::Stream stream, PdfFileWriterSettings settings)
			: base(new dio::SeekableByteStreamWriter(stream, true), settings)
		{
		}

		#endregion

		#region Properties

		public new PdfFileWriterSettings Settings
		{
			get { return (PdfFileWriterSettings)base.Settings; }
		}

		#endregion

		#region Methods

		#region Position and modes

		/// <summary>
		/// The resetter captures the current position before the move, so disposing it, typically
		/// at the end of a using block, returns the writer to where it was.
		/// </summary>
		internal PositionResetter SetPosition(long value)
		{
			PositionResetter result = new PositionResetter(this);
			this.SetWriterPosition(value);
			return result;
		}

		internal DoNotEncryptResetter SetDoNotEncrypt(bool value)
		{
			DoNotEncryptResetter result = new DoNotEncryptResetter(this);
			this.doNotEncrypt = value;
			return result;
		}

		#endregion

		#region Stream

		internal void SetSecurityHandler(IPdfSecurityHandler securityHandler)
		{
			this.securityHandler = securityHandler;
		}

		/// <summary>
		/// Length is first set to the encoded byte count. It is switched to the encrypted count
		/// while the dictionary is written, then set back. Unencrypted streams with decodable
		/// filters can instead be written decoded when Settings.DecodeStreams is on.
		/// </summary>
		protected override void WriteStream(PdfStream value)
		{
			this.OnContainerObjectWriting(value);

			PdfDictionary dictionary = value.Dictionary;

			var decodedBytes = value.Encode();
			int valueByteCount = decodedBytes.Count;

			using (dictionary.SetTemporaryTransparent())
			{
				dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(valueByteCount);
			}

			bool encryptStream = false;
			if (!this.doNotEncrypt && this.securityHandler != null)
			{
				byte[] encryptedByteArray;
				int encryptedOffset;
				int encryptedCount;

				encryptStream = this.securityHandler.Transform(
					PdfStreamDataMode.Write,
					this.currentObjectId,
					decodedBytes.Array,
					decodedBytes.Offset,
					decodedBytes.Count,
					value,
					out encryptedByteArray,
					out encryptedOffset,
					out encryptedCount);
				// The encrypted output is used only when Transform reports true; otherwise the
				// encoded bytes are written unchanged.
				if (encryptStream)
				{
					// Length must describe the bytes actually written: if 100 encoded bytes become
					// 112 encrypted bytes, the dictionary is written with Length 112.
					if (encryptedCount != valueByteCount)
					{
						using (dictionary.SetTemporaryTransparent())
						{
							dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(encryptedCount);
						}
					}
					// Without a direct string descendant, the segment simply points into the
					// handler's buffer at encryptedOffset, with no copy.
					if (dictionary.ContainsDirectStringDescendant())
					{
						// IMPORTANT: strings must be direct... so we must copy to a truncated array (offset must be zero)
						byte[] truncatedByteArray = new byte[encryptedCount];
						Buffer.BlockCopy(encryptedByteArray, encryptedOffset, truncatedByteArray, 0, encryptedCount);
						decodedBytes = new dbin::ByteArraySegment(truncatedByteArray);
					}
					else
						decodedBytes = new dbin::ByteArraySegment(encryptedOffset, encryptedOffset + encryptedCount, encryptedByteArray);
				}
			}

			// Encrypted streams are never decoded. The dictionary is cloned, so Filter and
			// DecodeParms are removed only from the written copy and the stream's own dictionary
			// keeps them.
			if (this.Settings.DecodeStreams && value.Filters.Count > 0 && value.Filters.CanDecode && !encryptStream)
			{
				decodedBytes = value.Decode();
				dictionary = dictionary.Clone(true);
				dictionary.Remove(PdfStream.FilterEntryInfo.Key);
				dictionary.Remove(PdfStream.DecodeParmsEntryInfo.Key);
				dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(decodedBytes.Count);
			}

			this.WriteDictionary(dictionary);
			// Once the dictionary is on the output, Length on the stream's dictionary goes back to
			// the encoded count, undoing the encrypted-size value set above.
			if (encryptStream && decodedBytes.Count != valueByteCount)
			{
				using (dictionary.SetTemporaryTransparent())
				{
					dictionary[PdfStream.LengthEntryInfo.Key] = PdfInteger.Create(valueByteCount);
				}
			}

			this.WriteKeyword("stream");
			this.WriteEndOfLineNoCr();
			// The raw bytes go straight to BaseStream, bypassing the writer. The resetter returned
			// by SetPosition is not disposed, so the writer just adopts the base stream's new
			// position.
			this.BaseStream.Write(decodedBytes.Array, decodedBytes.Offset, decodedBytes.Count);
			this.SetPosition(this.BaseStream.Position);
			this.WriteEndOfLine();
			this.WriteKeyword("endstream");
		}

		/// <summary>
		/// Strings use the same currentObjectId as the enclosing object. The original segment is
		/// returned when doNotEncrypt is set, no handler is set, or Transform reports false.
		/// </summary>
		protected override dbin::ByteArraySegment EncryptString(dbin::ByteArraySegment value)
		{
			if (this.doNotEncrypt)
				return value;

			if (this.securityHandler != null)
			{
				byte[] encryptedByteArray;
				int encryptedOffset;
				int encryptedCount;
				if (this.securityHandler.Transform(
					PdfStreamDataMode.Write,
					this.currentObjectId,
					value.Array,
					value.Offset,
					value.Count,
					null,
					out encryptedByteArray,
					out encryptedOffset,
					out encryptedCount))
				{
					return new dbin::ByteArraySegment(encryptedOffset, encryptedOffset + encryptedCount, encryptedByteArray);
				}
				else
					return value;
			}
			else
				return value;
		}

		/// <summary>
		/// Returns the offset of the object number, taken after any pending end of line has been
		/// written.
		/// </summary>
		internal long WriteIndirectObject(PdfIndirectObject obj)
		{
			this.WriteEndOfLineIfNeeded();
			long position = this.Position;

			this.OnContainerObjectWriting(obj);

			// The id must be set before the value is written so that nested streams and strings
			// are encrypted with it. It is reset after "endobj".
			this.currentObjectId = obj.Id;
			this.WriteIndirectObjectId(obj.Id);
			this.WriteIndirectObjectValue(obj);

			this.WriteNewLineKeyword("endobj");
			this.currentObjectId = PdfIndirectObjectIdentifier.Undefined;
			return position;
		}

		private void WriteIndirectObjectId(PdfIndirectObjectIdentifier id)
		{
			this.WriteInt32(id.ObjectNumber);

			this.WriteInt32(id.GenerationNumber);

			this.WriteKeyword("obj");
			this.WriteEndOfLineIfNeeded();
		}
		#endregion

		#region Cross-reference section

		/// <summary>
		/// Returns the offset of the "xref" keyword, the value WriteFileFooter takes.
		/// </summary>
		internal long WriteCrossReferenceTableSection(PdfCrossReferenceSection value)
		{
			this.WriteEndOfLineIfNeeded();
			long position = this.Position;

			this.WriteKeyword("xref");
			this.WriteEndOfLine();

			foreach (PdfCrossReferenceSubsection subsection in value)
			{
				this.WriteCrossReferenceTableSubsection(subsection);
			}
			return position;
		}

		private void WriteCrossReferenceTableSubsection(PdfCrossReferenceSubsection value)
		{
			this.WriteInt32(value.FirstObjectNumber);
			this.WriteSpace();
			this.WriteInt32(value.Count);
			this.WriteEndOfLine();
			// Each entry that follows has a fixed width: a 10-digit offset, a space, a 5-digit
			// number, a space and a type letter. For example, offset 1234 with generation 0 gives
			// "0000001234 00000 n".
			value.FirstEntryPosition = this.Position;
			for (int index = 0, count = value.Count; index < count; index++)
			{
				this.WriteCrossReferenceTableEntry(value[index]);
			}
		}

		private void WriteCrossReferenceTableEntry(PdfCrossReferenceEntry value)
		{
			this.WriteInt64(value.ByteOffsetOrObjectNumber, "D10");
			this.WriteSpace();
			this.WriteInt32(value.GenerationNumberOrObjectIndex, "D5");
			this.WriteSpace();
			// Entry types other than Free and Table get no type letter.
			switch (value.EntryType)
			{
				case PdfCrossReferenceEntryType.Free:
					this.WriteByte((byte)'f');
					break;
				case PdfCrossReferenceEntryType.Table:
					this.WriteByte((byte)'n');
					break;
			}
			this.WriteEndOfLine2();
		}
		#endregion

		#region Trailer

		internal void WriteFileTrailer(PdfDictionary trailer)
		{
			this.WriteNewLineKeyword("trailer");
			this.WriteEndOfLine();
			this.WriteDictionary(trailer);
		}
		#endregion

		#region Header, footer

		internal void WriteFileHeader(PdfFileHeader header)
		{
			// Length covers the version comment plus the optional binary-characters comment.
			header.Position = this.Position;

			this.WriteComment(header.Value);
			if (!string.IsNullOrEmpty(header.BinaryCharacters))
				this.WriteComment(header.BinaryCharacters);

			header.Length = this.Position - header.Position;
		}

		internal void WriteFileFooter(long xref)
		{
			// When xref is zero or negative, the startxref block is omitted and only the
			// end-of-file comment is written.
			if (xref > 0)
			{
				this.WriteNewLineKeyword("startxref");
				this.WriteEndOfLine();
				this.WriteInt64(xref);
			}
			this.WriteEndOfLine();
			this.WriteComment("%EOF");
		}
		#endregion

		#endregion

		#region Nested types

		#region PositionResetter

		/// <summary>
		/// Captures the writer's position at construction and restores it on Dispose.
		/// </summary>
		internal struct PositionResetter : IDisposable
		{
			private readonly PdfFileWriter writer;
			private readonly long oldPosition;

			public PositionResetter(PdfFileWriter writer)
			{
				this.writer = writer;
				this.oldPosition = writer.Position;
			}

			public void Dispose()
			{
				this.writer.SetWriterPosition(this.oldPosition);
			}
		}
		#endregion

		#region DoNotEncryptResetter

		/// <summary>
		/// Captures doNotEncrypt at construction and restores it on Dispose, so nested
		/// SetDoNotEncrypt scopes unwind correctly.
		/// </summary>
		internal struct DoNotEncryptResetter : IDisposable
		{
			private readonly PdfFileWriter writer;
			private readonly bool oldDoNotEncrypt;

			public DoNotEncryptResetter(PdfFileWriter writer)
			{
				this.writer = writer;
				this.oldDoNotEncrypt = writer.doNotEncrypt;
			}

			public void Dispose()
			{
				this.writer.doNotEncrypt = this.oldDoNotEncrypt;
			}
		}
		#endregion

		#endregion
	}
}
