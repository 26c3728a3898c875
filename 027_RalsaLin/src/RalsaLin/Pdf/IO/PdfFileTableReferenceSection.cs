using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.IO.FileBuilders;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.IO
{
	// defines a PDF file reference section using a cross reference table
	// and end with a file trailer which is a file trailer dictionary
	internal sealed class PdfFileTableReferenceSection : PdfFileSection
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCrossReferenceSection crossReferenceSection;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfFileTrailer trailer;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCrossReferenceStream xRefStm;

		// initializes a new instance of the PDF cross reference table reference
		// section class with the specified file, state and cross reference type
		internal PdfFileTableReferenceSection(PdfFile file, PdfFileSectionState state, PdfCrossReferenceType crossReferenceType = PdfCrossReferenceType.Table)
			: base(file, state)
		{
			if (state == PdfFileSectionState.Writing)
			{
				trailer = new PdfFileTrailer(this);
				// any type other than a plain table makes this a hybrid section that carries an
				// extra cross reference stream, yet the reported type stays a table.
				if (crossReferenceType != PdfCrossReferenceType.Table)
					xRefStm = new PdfCrossReferenceStream(trailer.FileObjects);
			}
		}

		// gets the cross reference type of the reference section
		public override PdfCrossReferenceType CrossReferenceType => PdfCrossReferenceType.Table;

		// gets the cross reference section related to the reference section
		public override PdfCrossReferenceSection CrossReferenceSection => crossReferenceSection;

		// gets the core file trailer of the file reference section
		protected override IPdfFileTrailer TrailerCore => Trailer;

		// gets the file trailer of the file reference section
		public PdfFileTrailer Trailer => trailer;

		// gets the file-related keys of the trailer of the file reference section
		internal override ICollection<PdfName> TrailerFileRelatedKeys => PdfFileTrailer.FileRelatedKeys;

		// gets the previous document section associated with the file reference section
		internal override PdfFileSection PreviousDocumentSection => xRefStm == null
			? base.PreviousDocumentSection
			: PreviousSection?.PreviousDocumentSection;

		// gets the hybrid file stream of the file reference section
		protected override PdfDictionary XRefStmDictionary => xRefStm?.Dictionary;

		// creates a reading section based on this file reference section
		protected override PdfFileSection CreateReadingSection()
			=> new PdfFileTableReferenceSection(File, PdfFileSectionState.Reading);

		// reads the cross reference section and file trailer of the file reference section
		protected override void ReadCrossReferenceSectionAndTrailer()
		{
			// the table must be read before the trailer, because the trailer follows the table in
			// the file.
			crossReferenceSection = File.Reader.ReadCrossReferenceTableSection();
			var fileObjects = new PdfFileObjectCollection(this);
			using (File.Reader.SetObjectContext(fileObjects))
			using (File.Reader.SetDoNotDecrypt())
			{
				trailer = new PdfFileTrailer(File.Reader.ReadFileTrailer(), fileObjects);
				var offset = trailer.XRefStm;
				if (offset != null)
				{
					// the trailer offset is relative to the header, so with a header at byte 20
					// and an offset of 500 the stream is read at byte 520.
					xRefStm = ReadCrossReferenceStream(File.Header.Position + offset.Value, fileObjects, false);
					xRefStm.Seal();
				}
			}
		}

		// writes the cross reference section and file trailer of the file reference section
		protected override long WriteCrossReferenceSectionAndTrailer(PdfFileWriter writer)
		{
			// the size is copied into the trailer on every write, so it always matches the
			// section, whatever was set earlier.
			trailer.Size = Size;
			if (PreviousSection != null)
				trailer.Prev = PreviousSection.Position - File.Header.Position;
			// the returned position is the start of the table, not of the trailer written after
			// it.
			var position = writer.WriteCrossReferenceTableSection(crossReferenceSection);
			using (File.Reader.SetDoNotDecrypt())
				trailer.Seal();
			using (writer.SetDoNotEncrypt(true))
				writer.WriteFileTrailer(trailer.Dictionary);
			return position;
		}

		// sets the cross reference information of the file reference section using the specified cross reference section
		internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection, int size = -1, PdfCrossReferenceSection crossReferenceStreamSection = null)
		{
			// an existing hybrid stream receives the stream entries only when they are passed in;
			// with none it keeps its earlier entries.
			this.crossReferenceSection = crossReferenceSection;
			if (crossReferenceStreamSection != null)
				xRefStm.SetCrossReferenceInformation(crossReferenceStreamSection, -1);
			SetSize(size >= 0 ? size : crossReferenceSection.Size);
		}

		// gets the file object identifier of the file reference section in the cross reference section with the specified object number
		protected override PdfFileObjectIdentifier GetFileObjectIdCore(int objectNumber)
		{
			if (crossReferenceSection.TryGetEntry(objectNumber, out var subsection, out var index))
			{
				var entry = subsection[index];
				// table entries are read lazily, and an entry read from disk is stored back so the
				// file is read only once for it.
				if (!entry.IsDefined)
					subsection.SetEntry(index, entry = File.Reader.ReadCrossReferenceTableEntry(subsection.GetEntryPosition(index)));
				return new PdfFileObjectIdentifier(this, objectNumber, entry);
			}
			else
			{
				// objects missing from the table fall back to the hybrid stream, if there is one.
				if (xRefStm == null)
					return null;
				if (!xRefStm.TryGetEntry(objectNumber, out var entry))
					return null;
				return new PdfFileObjectIdentifier(this, objectNumber, entry);
			}
		}

		// creates an incremental file writer builder based on the file reference section
		internal override PdfFileIncrementalWriteBuilder CreateIncrementalWriterBuilder(PdfDocument document, PdfFile file)
			=> new PdfFileIncrementalTableReferenceWriteBuilder(document, file);
	}
}
