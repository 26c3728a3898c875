/*
 * Holds the changeable cross-reference state of one object: the file section that supplied it,
 * plus two packed fields whose meaning depends on the entry type. For a Table entry they hold a
 * byte offset and a generation. For a Stream entry they hold the containing object stream's number
 * and an index. For a Free entry they hold the next free object number and a generation.
 * SetTableEntry and SetStreamEntry switch the type and return a PdfFileObjectEntry snapshot.
 * ResetEntry and ResetFreeEntry return the state to Undefined while keeping or advancing the
 * generation. UpdateEntry copies another instance's state.
 */
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

using static RalsaLin.Pdf.Objects.IO.PdfCrossReferenceEntryType;

namespace RalsaLin.Pdf.Objects.IO
{
	///////////////////////////////////////////////////////////////////
	internal sealed class PdfFileObjectIdentifier
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfFileSection? entrySection;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int objectNumber;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCrossReferenceEntryType entryType;

		/// <summary>
		/// Holds the byte offset for Table, the object stream number for Stream, and the next free
		/// object number for Free.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private long byteOffsetOrObjectNumber;

		/// <summary>
		/// Holds the generation for Table and Free and the index inside the object stream for
		/// Stream.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ushort generationNumberOrObjectIndex;

		///////////////////////////////////////////////////////////////
		public PdfFileObjectIdentifier(PdfFileSection entrySection, int objectNumber, PdfCrossReferenceEntry entry)
		{
			this.entrySection = entrySection;
			this.objectNumber = objectNumber;
			this.entryType = entry.EntryType;
			this.byteOffsetOrObjectNumber = entry.ByteOffsetOrObjectNumber;
			this.generationNumberOrObjectIndex = entry.generationNumberOrObjectIndex;
		}

		/// <summary>
		/// Sets only the object and generation numbers, so the section stays null and IsNew is
		/// true. The generation is cast to ushort.
		/// </summary>
		public PdfFileObjectIdentifier(PdfIndirectObjectIdentifier id)
		{
			this.objectNumber = id.ObjectNumber;
			this.generationNumberOrObjectIndex = (ushort)id.GenerationNumber;
		}

		public PdfFileSection? EntrySection => entrySection;
		public int ObjectNumber => objectNumber;
		/// <summary>
		/// A Stream entry reports generation 0, because the packed field holds its index rather
		/// than a generation.
		/// </summary>
		public PdfIndirectObjectIdentifier Id => new PdfIndirectObjectIdentifier(objectNumber, entryType == Stream ? 0 : generationNumberOrObjectIndex);

		///////////////////////////////////////////////////////////////
		public bool IsNew => entrySection == null;

		public PdfCrossReferenceEntryType EntryType => entryType;

		/// <summary>
		/// Each typed accessor returns -1 when the current entry type does not match it.
		/// </summary>
		public long ByteOffset => entryType == Table ? byteOffsetOrObjectNumber : -1L;
		public int ObjectStreamObjectNumber => entryType == Stream ? (int)byteOffsetOrObjectNumber : -1;
		public int ObjectStreamObjectIndex => entryType == Stream ? generationNumberOrObjectIndex : -1;

		public int NextFreeObjectNumber => entryType == Free ? (int)byteOffsetOrObjectNumber : -1;

		/// <summary>
		/// Stream objects always have generation 0, and every other type not listed gives -1.
		/// </summary>
		public int GenerationNumber =>
			entryType == Table ||
			entryType == Free ? generationNumberOrObjectIndex : entryType == Stream ? 0 : -1;

		///////////////////////////////////////////////////////////////
		public PdfFileObjectEntry SetTableEntry(PdfFileSection? entrySection, long byteOffset)
		{
			this.entrySection = entrySection;

			// The field held a stream index, so it is cleared. Otherwise index 7 would become
			// generation 7. Table and Free entries keep their generation.
			if (entryType == Stream)
				generationNumberOrObjectIndex = 0;

			entryType = Table;
			byteOffsetOrObjectNumber = byteOffset;

			return new PdfFileObjectEntry(objectNumber, new PdfCrossReferenceEntry(entryType, byteOffsetOrObjectNumber, generationNumberOrObjectIndex));
		}

		/// <summary>
		/// objectIndex is truncated to ushort when it is stored.
		/// </summary>
		public PdfFileObjectEntry SetStreamEntry(PdfFileSection? entrySection, int objectStreamObjectNumber, int objectIndex)
		{
			this.entrySection = entrySection;
			entryType = Stream;
			byteOffsetOrObjectNumber = objectStreamObjectNumber;
			generationNumberOrObjectIndex = (ushort)objectIndex;

			return new PdfFileObjectEntry(objectNumber, new PdfCrossReferenceEntry(entryType, byteOffsetOrObjectNumber, generationNumberOrObjectIndex));
		}

		/// <summary>
		/// Keeps the generation only when the field held a real generation (Table or Free). A
		/// stream index is cleared to 0.
		/// </summary>
		public void ResetEntry()
		{
			entrySection = null;
			byteOffsetOrObjectNumber = 0L;

			if (entryType != Table && entryType != PdfCrossReferenceEntryType.Free)
				generationNumberOrObjectIndex = 0;

			entryType = Undefined;
		}

		/// <summary>
		/// Advances the generation because the object number is being freed. Table generation 2
		/// becomes 3. A Stream object, whose implicit generation is 0, becomes 1. Any other type
		/// starts at 0.
		/// </summary>
		public void ResetFreeEntry()
		{
			entrySection = null;
			byteOffsetOrObjectNumber = 0L;

			if (entryType == Table || entryType == PdfCrossReferenceEntryType.Free)
				generationNumberOrObjectIndex++;
			else if (entryType == Stream)
				generationNumberOrObjectIndex = 1;
			else
				generationNumberOrObjectIndex = 0;

			entryType = Undefined;
		}

		/// <summary>
		/// Copies all entry state except the object number, which stays as this instance's own.
		/// </summary>
		public void UpdateEntry(PdfFileObjectIdentifier fileObjectId)
		{
			entrySection = fileObjectId.entrySection;
			entryType = fileObjectId.entryType;
			byteOffsetOrObjectNumber = fileObjectId.byteOffsetOrObjectNumber;
			generationNumberOrObjectIndex = fileObjectId.generationNumberOrObjectIndex;
		}

		///////////////////////////////////////////////////////////////
		public override string ToString()
		{
			// A new object has no section to report, so only the numbers are shown.
			if (entrySection == null)
				return Messages.Format("{0} = {1}, {2} = {3}", nameof(ObjectNumber), objectNumber, nameof(GenerationNumber), generationNumberOrObjectIndex);

			return entryType switch
			{
				Table => Messages.Format("{0} = {1}, {2} = {3}, {4}.{5} = {6}, {7} = {8}", nameof(ObjectNumber), objectNumber, nameof(GenerationNumber), generationNumberOrObjectIndex, nameof(EntrySection), nameof(entrySection.Depth), entrySection.Depth, nameof(ByteOffset), byteOffsetOrObjectNumber),
				Stream => Messages.Format("{0} = {1}, {2}.{3} = {4}, ObjectStream.{5} = {6}, ObjectIndex = {7}", nameof(ObjectNumber), objectNumber, nameof(EntrySection), nameof(entrySection.Depth), entrySection.Depth, nameof(ObjectNumber), byteOffsetOrObjectNumber, generationNumberOrObjectIndex),
				Free => Messages.Format("{0} = {1}, {2} = {3}, {4}.{5} = {6}, NextFree.{7} = {8}", nameof(ObjectNumber), objectNumber, nameof(GenerationNumber), generationNumberOrObjectIndex, nameof(EntrySection), nameof(entrySection.Depth), entrySection.Depth, nameof(ObjectNumber), byteOffsetOrObjectNumber),
				_ => Messages.Format("{0} = {1}", nameof(EntryType), entryType),
			};
		}
	}
}
