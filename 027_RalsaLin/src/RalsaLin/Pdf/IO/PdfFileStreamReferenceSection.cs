using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.IO.FileBuilders;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.IO
{
	// defines a PDF file reference section using a cross reference stream
	// and end with a file trailer which is the cross reference stream
	internal sealed class PdfFileStreamReferenceSection : PdfFileSection
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfCrossReferenceStream crossReferenceStream;

		// initializes a new instance of the PDF file stream reference
		// section class with the specified file and state
		internal PdfFileStreamReferenceSection(PdfFile file, PdfFileSectionState state)
			: base(file, state)
		{
			// only a writing section builds its stream up front; a reading section gets it from
			// the file in the read step.
			if (state == PdfFileSectionState.Writing)
				crossReferenceStream = new PdfCrossReferenceStream(this);
		}

		// gets the cross reference type of the reference section
		public override PdfCrossReferenceType CrossReferenceType => PdfCrossReferenceType.Stream;

		// gets the cross reference section related to the reference section
		public override PdfCrossReferenceSection CrossReferenceSection => crossReferenceStream?.CrossReferenceSection;

		// gets the core file trailer of the file reference section
		protected override IPdfFileTrailer TrailerCore => Trailer;

		// gets the file trailer of the file reference section
		public PdfCrossReferenceStream Trailer => crossReferenceStream;

		// gets the file-related keys of the trailer of the file reference section
		internal override ICollection<PdfName> TrailerFileRelatedKeys => PdfCrossReferenceStream.FileRelatedKeys;

		// creates a reading section based on this file reference section
		protected override PdfFileSection CreateReadingSection()
			=> new PdfFileStreamReferenceSection(File, PdfFileSectionState.Reading);

		// reads the cross reference section and file trailer of the file reference section
		protected override void ReadCrossReferenceSectionAndTrailer()
		{
			// the objects read here get their own collection tied to this section, and decryption
			// is switched off because the cross reference stream itself is never encrypted.
			var fileObjects = new PdfFileObjectCollection(this);
			using (File.Reader.SetObjectContext(fileObjects))
			using (File.Reader.SetDoNotDecrypt())
				crossReferenceStream = ReadCrossReferenceStream(File.Reader.Position, fileObjects, true);
		}

		// writes the cross reference section and file trailer of the file reference section
		protected override long WriteCrossReferenceSectionAndTrailer(PdfFileWriter writer)
		{
			// the previous offset is stored relative to the header position, so for a header at
			// byte 20 and a previous section at byte 1020 the stored value is 1000.
			if (PreviousSection != null)
				crossReferenceStream.Prev = PreviousSection.Position - File.Header.Position;
			crossReferenceStream.Write();
			// sealing happens after writing the entries and with decryption off, so the entries
			// read back while sealing are taken as plain values.
			using (File.Reader.SetDoNotDecrypt())
				crossReferenceStream.Seal();
			// the cross reference stream is written unencrypted, and its position is what this
			// method returns.
			using (writer.SetDoNotEncrypt(true))
				return writer.WriteIndirectObject(crossReferenceStream.Dictionary.Stream.Indirect);
		}

		// sets the cross reference information of the file reference section using the specified cross reference section
		internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection, int size = -1)
		{
			// a negative size means the size of the given cross reference section is used instead.
			if (size < 0)
				size = crossReferenceSection.Size;
			crossReferenceStream.SetCrossReferenceInformation(crossReferenceSection, size);
			SetSize(size);
		}

		// gets the file object identifier of the file reference section in the cross reference stream with the specified object number
		protected override PdfFileObjectIdentifier GetFileObjectIdCore(int objectNumber)
			=> crossReferenceStream.TryGetEntry(objectNumber, out var entry)
				? new PdfFileObjectIdentifier(this, objectNumber, entry)
				: null;

		// creates an incremental file writer builder based on the file reference section
		internal override PdfFileIncrementalWriteBuilder CreateIncrementalWriterBuilder(PdfDocument document, PdfFile file)
			=> new PdfFileIncrementalStreamReferenceWriteBuilder(document, file);
	}
}
