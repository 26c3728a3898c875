/*
 * Reads and writes a PDF cross-reference stream: a stream object whose dictionary carries the
 * trailer entries and whose decoded data packs one fixed-width binary record per object number.
 * Read parses W, Size and Index into a cross-reference section of subsections with byte positions,
 * then loads the whole decoded payload into a buffer that TryGetEntry decodes lazily, one entry
 * per lookup. Write needs SetCrossReferenceInformation first; it derives W, Size and Index from
 * that section, encodes every entry in order and stores the bytes Flate-compressed. The nested
 * data class holds the byte buffer and a cursor shared by its read and write helpers.
 */
namespace RalsaLin.Office.Pdf.IO
{
	using Filters;
	using RalsaLin.Office.IO;
	using Objects;
	using Objects.IO;
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.IO;
	using System.Linq;

	sealed partial class PdfCrossReferenceStream : PdfFileObject, IPdfFileTrailer
	{
		#region Static fields and constants

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo SizeEntryInfo = new(
			nameof(Size),
			PdfValueTypes.Number,
			topLevelType: PdfObjectType.XRef,
			sinceVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Required | PdfValueOptions.Direct);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo IndexEntryInfo = new(
			nameof(Index),
			PdfValueTypes.Array,
			topLevelType: PdfObjectType.XRef,
			sinceVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Direct);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PrevEntryInfo = new(
			nameof(Prev),
			PdfValueTypes.Number,
			topLevelType: PdfObjectType.XRef,
			sinceVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Direct);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo WEntryInfo = new(
			nameof(W),
			PdfValueTypes.Array,
			topLevelType: PdfObjectType.XRef,
			sinceVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Required | PdfValueOptions.Direct);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo IndexItemInfo = new(
			PdfValueTypes.Number,
			topLevelType: PdfObjectType.XRef,
			options: PdfValueOptions.Required | PdfValueOptions.Direct);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfArrayItemInfo WItemInfo = new(
			PdfValueTypes.Number,
			topLevelType: PdfObjectType.XRef,
			options: PdfValueOptions.Required | PdfValueOptions.Direct);

		/// <summary>
		/// Static initializers run in textual order, so this set must stay below the entry infos
		/// that FileRelatedEntryInfos yields, or it would collect null entries.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly ICollection<PdfName> FileRelatedKeys = new HashSet<PdfName>(
			from i in FileRelatedEntryInfos
			select i.Key);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static IEnumerable<PdfDictionaryEntryInfo> FileRelatedEntryInfos
		{
			get
			{
				// The yielded keys are the ones Seal keeps read-only on a root stream: type, the
				// cross-reference entries, Encrypt, ID and every generic stream entry.
				yield return PdfDictionary.TypeEntryInfo;
				yield return SizeEntryInfo;
				yield return IndexEntryInfo;
				yield return PrevEntryInfo;
				yield return WEntryInfo;
				yield return PdfFileTrailer.EncryptEntryInfo;
				yield return PdfFileTrailer.IDEntryInfo;
				foreach (var i in PdfStream.AllEntryInfos)
				{
					yield return i;
				}
			}
		}

		#endregion

		#region Instance fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfFileObjectCollection fileObjects;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCrossReferenceSection crossReferenceSection;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCrossReferenceStreamData data;

		/// <summary>
		/// Both stay -1 until Read, Write or SetCrossReferenceInformation fills them; entryLength
		/// is the byte width of one record, the sum of the W fields.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int size = -1, entryLength = -1;

		#endregion

		/// <summary>
		/// Wraps a parsed dictionary; when fileObjects is non-null this stream becomes the root of
		/// that collection, which makes IsRoot true.
		/// </summary>
		internal PdfCrossReferenceStream(PdfDictionary dictionary, PdfFileObjectCollection fileObjects)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;

			this.fileObjects = fileObjects;
			if (this.fileObjects != null)
			{
				this.fileObjects.SetRoot(this.dictionary);
			}
		}

		/// <summary>
		/// Builds a new empty stream that owns a fresh object collection for the file section and
		/// registers its own stream in it.
		/// </summary>
		internal PdfCrossReferenceStream(PdfFileSection fileSection)
		{
			this.dictionary = PdfStream.Create().Dictionary;
			this.dictionary.AttachedObject = this;

			this.fileObjects = new PdfFileObjectCollection(fileSection);
			this.fileObjects.SetRoot(this.dictionary);
			this.fileObjects.Create(this.dictionary.ParentStream);
		}

		/// <summary>
		/// Builds a new stream registered in an existing trailer collection without owning one, so
		/// IsRoot is false and FileObjects falls back to the base value.
		/// </summary>
		internal PdfCrossReferenceStream(PdfFileObjectCollection trailerFileObjects)
		{
			this.dictionary = PdfStream.Create().Dictionary;
			this.dictionary.AttachedObject = this;

			trailerFileObjects.Create(this.dictionary.ParentStream);
		}

		internal override PdfBasicCollection Source => this.dictionary;

		internal override PdfDictionary Dictionary => this.dictionary;

		private protected override bool IsRoot => this.fileObjects != null;

		internal override PdfFileObjectCollection FileObjects => this.fileObjects ?? base.FileObjects;

		#region Instance properties

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfCrossReferenceSection CrossReferenceSection => this.crossReferenceSection;

		internal override PdfObjectType Type
		{
			// Passing XRef as the default makes the stream report XRef even when its Type entry is
			// absent.
			get => ((PdfObject)this).GetTypeValue(true, PdfObjectType.XRef);
			set => ((PdfObject)this).SetTypeValue(value, true, PdfObjectType.XRef);
		}

		public int Size
		{
			get => this.dictionary.GetValue<PdfInteger>(SizeEntryInfo).Value;
			internal set
			{
				if (value < 0)
				{
					throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
				}
				this.dictionary[SizeEntryInfo] = PdfInteger.Create(value);
			}
		}

		public PdfArray Index
		{
			get => ValidateIndexEntry((PdfArray)this.dictionary[IndexEntryInfo], this.dictionary);
			internal set => this.dictionary[IndexEntryInfo] = ValidateIndexEntry(value, this.dictionary);
		}

		public long? Prev
		{
			get => this.dictionary.GetValue<PdfInteger>(PrevEntryInfo)?.LongValue;
			internal set
			{
				if (value < 0)
				{
					throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
				}
				// A null value assigns null to the entry instead of writing a number.
				this.dictionary[PrevEntryInfo] = value.HasValue ? PdfInteger.Create(value.Value) : null;
			}
		}

		public PdfArray W
		{
			get => ValidateWEntry((PdfArray)this.dictionary[WEntryInfo], this.dictionary);
			internal set => this.dictionary[WEntryInfo] = ValidateWEntry(value, this.dictionary);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDictionary Root => (PdfDictionary)this.dictionary[PdfFileTrailer.RootEntryInfo];

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDictionary Encrypt => this.dictionary.GetEncryptEntry();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDictionary Info => (PdfDictionary)this.dictionary[PdfFileTrailer.InfoEntryInfo];

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfArray ID => PdfFileTrailer.GetIDEntry(this, this.dictionary);

		#endregion

		/// <summary>
		/// Must run before TryGetEntry, which relies on the section and buffer built here. Example:
		/// W [1 2 1] gives entryLength 4; Index [0 3 7 2] yields subsections (0, 3, position 0) and
		/// (7, 2, position 12), entryCount 5 and a 20-byte buffer.
		/// </summary>
		internal void Read(bool allowOverlap)
		{
			var fieldSizes = new PdfIntegerCollection(this.W, WItemInfo).ToArray();
			// Fewer than three widths or a negative width is rejected; widths beyond the third are
			// still counted in entryLength.
			if (fieldSizes.Length < 3 || fieldSizes.Any(s => s < 0))
			{
				throw new InvalidDataException("The W entry of the cross-reference stream is invalid.");
			}
			this.entryLength = checked(fieldSizes.Sum());

			this.size = this.Size;
			if (this.size < 0)
			{
				throw new InvalidDataException("The Size entry of the cross-reference stream is invalid.");
			}

			var entryCount = 0;
			var indexArray = this.Index;
			var subsections = new List<PdfCrossReferenceSubsection>();
			if (indexArray != null)
			{
				var items = new PdfIntegerCollection(indexArray, IndexItemInfo);
				if (items.Count % 2 != 0)
				{
					throw new InvalidDataException("The Index entry of the cross-reference stream is invalid.");
				}

				var position = 0L;
				for (var i = 0; i < items.Count; i += 2)
				{
					var first = items[i];
					var count = items[i + 1];
					if (first < 0 || count < 0)
					{
						throw new InvalidDataException("The Index entry of the cross-reference stream is invalid.");
					}
					entryCount = checked(entryCount + count);
					subsections.Add(new PdfCrossReferenceSubsection(first, count, position));
					// Positions are byte offsets into the decoded data, so each subsection starts
					// right after the previous one's records.
					position += (long)this.entryLength * count;
				}
			}
			else
			{
				// Without Index the stream covers object numbers 0 to Size - 1 in one subsection.
				entryCount = this.size;
				subsections.Add(new PdfCrossReferenceSubsection(0, this.size, 0));
			}
			// The buffer is one byte array, so a payload wider than int.MaxValue bytes is refused
			// here before allocation.
			if ((long)this.entryLength * entryCount > int.MaxValue)
			{
				throw new InvalidDataException("The cross-reference stream is too large.");
			}
			this.crossReferenceSection = new PdfCrossReferenceSection(subsections, allowOverlap, this.entryLength);

			this.data = new PdfCrossReferenceStreamData(fieldSizes, this.entryLength, entryCount);
			// The decoded payload is read whole into the buffer; entries are decoded from it only
			// when looked up.
			using (var stream = this.dictionary.ParentStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
			{
				this.data.Read(stream);
			}
		}

		/// <summary>
		/// Call SetCrossReferenceInformation first; this uses its section and size, sizes W to the
		/// largest values in the section, and fills Index only when needed.
		/// </summary>
		internal void Write()
		{
			this.Type = PdfObjectType.XRef;

			var fieldSizes = this.crossReferenceSection.CalculateFieldSizes();
			this.entryLength = fieldSizes.Sum();
			this.W = new PdfIntegerCollection(PdfArray.Create(3), WItemInfo)
				{ fieldSizes[0], fieldSizes[1], fieldSizes[2] }.Items;

			this.Size = this.size;

			var entryCount = 0;
			// Index is written only when the default [0 Size] would be wrong: several subsections,
			// or one starting above object 0. Example: subsections (0, 5) and (10, 3) with
			// entryLength 5 give Index [0 5 10 3] and positions 0 and 25.
			if (this.crossReferenceSection.Count > 1 || this.crossReferenceSection[0].FirstObjectNumber != 0)
			{
				var items = new PdfIntegerCollection(PdfArray.Create(this.crossReferenceSection.Count * 2), IndexItemInfo);
				var position = 0L;
				foreach (var subsection in this.crossReferenceSection)
				{
					items.Add(subsection.FirstObjectNumber);
					var count = subsection.Count;
					entryCount += count;
					items.Add(count);
					subsection.FirstEntryPosition = position;
					position += this.entryLength * count;
				}

				this.Index = items.Items;
			}
			else
			{
				entryCount = this.crossReferenceSection.Size;
			}

			this.data = new PdfCrossReferenceStreamData(fieldSizes, this.entryLength, entryCount);
			// Entries are written in subsection order, so the buffer cursor lands on each
			// subsection exactly at the position assigned above.
			for (var i = 0; i < this.crossReferenceSection.Count; i++)
			{
				var section = this.crossReferenceSection[i];
				for (var j = 0; j < section.Count; j++)
				{
					this.data.WriteEntry(section[j]);
				}
			}

			var stream = this.dictionary.ParentStream;
			var f = (PdfFlateDecodeFilter)stream.Filters.AddFilter(PdfFilterType.FlateDecode);
			// Predictor 12 is the PNG Up filter; Columns set to the record width lets each row be
			// predicted from the same field of the previous record.
			f.Predictor = 12;
			f.Columns = this.entryLength;
			using (var s = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
			{
				this.data.Write(s);
			}
			stream.DecodedLength = null;

			// The buffer is released after writing, since the entries remain in the section.
			this.data = null;
		}

		/// <summary>
		/// A negative size means the section's own Size is used for the Size entry.
		/// </summary>
		internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection, int size = -1)
		{
			this.crossReferenceSection = crossReferenceSection;
			this.size = size < 0 ? this.crossReferenceSection.Size : size;
		}

		/// <summary>
		/// Decodes an entry from the buffer on first lookup, caches it in its subsection, and
		/// returns false when no subsection holds the object number. Example: object 8 in
		/// subsection (7, 2, position 12) with entryLength 4 reads from byte 16.
		/// </summary>
		internal bool TryGetEntry(int objectNumber, out PdfCrossReferenceEntry entry)
		{
			if (this.crossReferenceSection.TryGetEntry(objectNumber, out var subsection, out var sectionIndex))
			{
				entry = subsection[sectionIndex];
				if (!entry.IsDefined)
				{
					subsection.SetEntry(sectionIndex, entry = this.data.ReadEntry(
						subsection.FirstEntryPosition + (sectionIndex * this.entryLength)));
					// Once every record has been decoded the buffer is no longer needed and is
					// dropped; later lookups hit cached entries only.
					if (this.data.IsAllUsed)
					{
						this.data = null;
					}
				}
				return true;
			}

			entry = default;
			return false;
		}

		#region Methods implementing base class PdfFileObject

		internal override void Seal()
		{
			// A root stream, either owning the collection or carrying a Root entry, is locked
			// shallowly with only the file-related keys read-only; any other cross-reference
			// stream is locked entirely.
			if (this.fileObjects != null || this.dictionary.ContainsKey(PdfFileTrailer.RootEntryInfo.Key))
			{
				this.dictionary.ParentStream.IndirectParent.SetShallowReadOnly();
				this.dictionary.SetReadOnly(FileRelatedKeys);
			}
			else
			{
				this.dictionary.ParentStream.IndirectParent.SetDeepReadOnly();
			}
		}

		#endregion

		#region Methods overriding Object

		public override string ToString() => Messages.Format("<< Type={0} Size={1} >>", this.Type, this.Size);

		#endregion

		#region Helpers

		private static PdfArray ValidateIndexEntry(PdfArray value, PdfDictionary dictionary)
		{
			return value;
		}

		private static PdfArray ValidateWEntry(PdfArray value, PdfDictionary dictionary)
		{
			return value;
		}

		#endregion

		#region Old

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Root => this.Root;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Encrypt => this.Encrypt;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Info => this.Info;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfArray IPdfFileTrailer.ID => this.ID;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Source => this.dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFileObjectCollection IPdfFileTrailer.FileObjects => this.fileObjects ?? base.FileObjects;

		void IPdfFileTrailer.Seal() => this.Seal();

		#endregion

		#region Nested classes

		private sealed partial class PdfCrossReferenceStreamData
		{
			private readonly byte[] data;
			private readonly int[] w;
			private readonly int entryCount;

			/// <summary>
			/// Counts records read or written, compared with entryCount to tell when the buffer is
			/// exhausted.
			/// </summary>
			private int currentEntryCount;

			/// <summary>
			/// Shared cursor into the buffer; each read or write helper advances it by the field
			/// width it handles.
			/// </summary>
			private long position;

			public PdfCrossReferenceStreamData(int[] w, int entryLength, int entryCount)
			{
				this.w = w;
				this.entryCount = entryCount;

				this.data = new byte[checked(entryLength * this.entryCount)];
			}

			#region Instance properties

			public bool IsAllUsed => this.currentEntryCount == this.entryCount;

			#endregion

			public PdfCrossReferenceEntry ReadEntry(long position)
			{
				this.position = position;
				// The stored type code is the raw first field plus one; with W[0] = 0 the raw
				// value defaults to 1, as the PDF format specifies.
				var entry = new PdfCrossReferenceEntry(
					(PdfCrossReferenceEntryType)(byte)(this.ReadByte(this.w[0]) + 1), this.ReadInt64(this.w[1]), this.ReadUInt16(this.w[2]));
				this.currentEntryCount++;
				return entry;
			}

			private byte ReadByte(int length)
			{
				// A zero-width type field consumes no bytes and yields the default type 1.
				return (length > 0) ? this.data[this.position++] : (byte)1;
			}

			/// <summary>
			/// Big-endian: bytes 0x01 0x02 give 0x0102, that is 258; a zero width yields 0, the
			/// default for the third field.
			/// </summary>
			private ushort ReadUInt16(int length)
			{
				var value = 0;
				while (length-- > 0)
				{
					value |= this.data[this.position++] << (length * 8);
				}
				return (ushort)value;
			}

			public void WriteEntry(PdfCrossReferenceEntry entry)
			{
				// Subtracts one to undo the offset ReadEntry adds, so the raw code is written.
				this.WriteByte((byte)(entry.EntryType - 1), this.w[0]);
				this.WriteInt64(entry.ByteOffsetOrObjectNumber, this.w[1]);
				this.WriteUInt16(entry.generationNumberOrObjectIndex, this.w[2]);
				this.currentEntryCount++;
			}

			private void WriteByte(byte value, int length)
			{
				if (length > 0)
				{
					this.data[this.position++] = value;
				}
			}

			/// <summary>
			/// Writes the lowest length bytes most significant first; value 258 with length 2
			/// produces 0x01 0x02.
			/// </summary>
			private void WriteInt64(long value, int length)
			{
				while (length-- > 0)
				{
					this.data[this.position++] = (byte)(value >> (length * 8));
				}
			}

			private void WriteUInt16(ushort value, int length)
			{
				while (length-- > 0)
				{
					this.data[this.position++] = (byte)(value >> (length * 8));
				}
			}

			public void Read(Stream stream)
			{
				// Fills the buffer from the decoded stream, whose length must match entryLength
				// times entryCount.
				StreamReadWriteExtensions.ReadByteArray(stream, this.data);
			}

			public void Write(Stream stream)
			{
				stream.Write(this.data, 0, this.data.Length);
			}
		}

		#endregion
	}
}
