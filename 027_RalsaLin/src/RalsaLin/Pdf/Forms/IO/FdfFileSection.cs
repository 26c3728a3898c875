using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.IO.FileBuilders;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Forms.IO
{
	/// <summary>
	/// A single file section for form-data files: it has no previous section, no encryption and no
	/// cross-reference stream, and only reading or full writing is supported.
	/// </summary>
	internal sealed class FdfFileSection : PdfFileSection
	{
		// the cross-reference section
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCrossReferenceSection crossReferenceSection;

		// the file trailer
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private FdfFileTrailer trailer;

		// flag indicating whether to write a cross-reference section when possible
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool writeCrossReferenceSection;

		internal FdfFileSection(PdfFile file, PdfFileSectionState state, bool writeCrossReferenceSection)
			: base(file, state)
		{
			// Only a writing section gets its trailer here; a reading section builds its trailer
			// once the trailer dictionary has been parsed.
			if (state == PdfFileSectionState.Writing)
			{
				this.trailer = new FdfFileTrailer(this);
				this.writeCrossReferenceSection = writeCrossReferenceSection;
			}
		}

		public override PdfCrossReferenceType CrossReferenceType => PdfCrossReferenceType.Table;

		public override PdfCrossReferenceSection CrossReferenceSection => crossReferenceSection;

		protected override IPdfFileTrailer TrailerCore => Trailer;

		public FdfFileTrailer Trailer => trailer;

		internal override ICollection<PdfName> TrailerFileRelatedKeys => Empty<PdfName>.Array;

		internal override PdfFileSection PreviousDocumentSection => null;

		protected override PdfDictionary XRefStmDictionary => null;

		protected override PdfFileSection CreateReadingSection()
			=> throw new NotSupportedException();

		protected override void ReadCrossReferenceSectionAndTrailer()
		{
			// initializing variables
			var fileObjects = new PdfFileObjectCollection(this);
			var fileReader = File.Reader;
			// determining the cross-reference type
			switch (fileReader.PeekByte())
			{
				// A leading comment means there is no usable table, so the objects are scanned one
				// by one to build the cross-reference entries.
				case 0x25: // comment
						   // '%'
					crossReferenceSection = ParseCrossReferenceTableSection(this, fileObjects);
					break;
				case 0x78: // regular
						   // 'x'
					crossReferenceSection = fileReader.ReadCrossReferenceTableSection();
					break;
				default:
					// Anything other than a comment or a table keyword cannot be read as a
					// form-data body.
					throw new NotSupportedException();
			}
			// cross-reference section read, now the file trailer
			using (fileReader.SetObjectContext(fileObjects))
			{
				this.trailer = new FdfFileTrailer(fileReader.ReadFileTrailer(), fileObjects);
			}
			// updating size
			trailer.SetSize(crossReferenceSection.Size);
		}

		/// <summary>
		/// Builds a table by parsing each indirect object in turn and recording its position,
		/// stopping at the trailer keyword.
		/// </summary>
		private static PdfCrossReferenceSection ParseCrossReferenceTableSection(
			PdfFileSection fileSection,
			PdfFileObjectCollection fileObjects)
		{
			// configuring the file stream decryption (decryption is turned off by means of
			// null security handler and security factory)
			fileSection.File.SetSecurity(null, null);
			// parsing the cross-reference table section between parsing and materializing
			// file objects
			var crossReferenceEntries = new List<PdfFileObjectEntry>();
			var fileReader = fileSection.File.Reader;
			using (fileReader.SetObjectContext(fileObjects))
			{
				long indirectObjectPosition;
				PdfIndirectObjectIdentifier indirectObjectId;
				PdfIndirectObject indirectObject;
				while (true)
				{
					fileReader.SkipWhiteSpacesAndComments();
					// 'trailer'
					if (fileReader.PeekByte() == 0x74)
						return new PdfCrossReferenceSection(crossReferenceEntries);
					indirectObjectPosition = fileReader.Position;
					indirectObjectId = fileReader.ReadIndirectObjectId();
					indirectObject = fileObjects[indirectObjectId];
					// The table entry is recorded before the object is read, so references to it
					// met while reading can already be resolved.
					crossReferenceEntries.Add(fileObjects.SetTableEntry(indirectObject, indirectObjectPosition));
					fileReader.ReadRootIndirectObject(indirectObjectPosition, indirectObject, true);
				}
			}
		}

		protected override long WriteCrossReferenceSectionAndTrailer(PdfFileWriter writer)
		{
			// Without a cross-reference table the returned start position is the header position,
			// which the reader then treats as having no table.
			long writeStartPosition = writeCrossReferenceSection ? writer.WriteCrossReferenceTableSection(crossReferenceSection) : File.Header.Position;
			// The trailer is sealed before writing so it cannot change after serialization.
			trailer.Seal();
			writer.WriteFileTrailer(trailer.Dictionary);
			return writeStartPosition;
		}

		internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection)
		{
			this.crossReferenceSection = crossReferenceSection;
			SetSize(crossReferenceSection.Size);
		}

		protected override PdfFileObjectIdentifier GetFileObjectIdCore(int objectNumber)
		{
			// getting the cross-reference subsection having the specified object entry
			PdfCrossReferenceSubsection crossReferenceSubsection;
			int entryIndex;
			if (crossReferenceSection.TryGetEntry(objectNumber, out crossReferenceSubsection, out entryIndex))
			{
				// object information defined in the cross-reference section, so getting the
				// object entry and, if it still has not been read, deeply reading it
				PdfCrossReferenceEntry objectEntry = crossReferenceSubsection[entryIndex];
				// Entries are read lazily; only the entry's position is known until the object is
				// first requested.
				if (!objectEntry.IsDefined)
				{
					// defining the entry (deeply reading it)
					crossReferenceSubsection.SetEntry(entryIndex, objectEntry = File.Reader.ReadCrossReferenceTableEntry(
					crossReferenceSubsection.GetEntryPosition(entryIndex)));
				}
				// creating the file object identifier
				return new PdfFileObjectIdentifier(this, objectNumber, objectEntry);
			}
			// Object numbers outside the section have no identifier here.
			return null;
		}

		internal override PdfFileIncrementalWriteBuilder CreateIncrementalWriterBuilder(PdfDocument document, PdfFile file)
			=> throw new NotSupportedException();
	}
}
