/*
 * Represents a file section whose cross-reference data and trailer are a single cross-reference
 * stream. A writing section creates an empty stream at construction. A reading section leaves it
 * null until ReadCrossReferenceSectionAndTrailer parses it at the reader's current position, with
 * decryption suspended and a new file object collection as the object context. Both object lookups
 * and the trailer go through that stream. Writing sets Prev, then serializes and seals the stream
 * before emitting it as an unencrypted indirect object.
 */
namespace RalsaLin.Office.Pdf.IO
{
	using System.Collections.Generic;
	using RalsaLin.Office.Pdf.Objects;
	using RalsaLin.Office.Pdf.Objects.IO;
	using RalsaLin.Office.Pdf.Objects.IO.Serialization;

	internal sealed class PdfFileStreamReferenceSection : PdfFileSection
	{
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private PdfCrossReferenceStream crossReferenceStream;

		internal PdfFileStreamReferenceSection(PdfFile file, PdfFileSectionState state) : base(file, state)
		{
			if (state == PdfFileSectionState.Writing)
			{
				this.crossReferenceStream = new PdfCrossReferenceStream(this);
			}
		}

		public override PdfCrossReferenceType CrossReferenceType => PdfCrossReferenceType.Stream;
		/// <summary>
		/// Null until the stream exists, that is, for a reading section before its cross-reference
		/// data has been read.
		/// </summary>
		public override PdfCrossReferenceSection CrossReferenceSection => this.crossReferenceStream?.CrossReferenceSection;
		protected override IPdfFileTrailer TrailerCore => Trailer;
		public PdfCrossReferenceStream Trailer => this.crossReferenceStream;
		internal override ICollection<PdfName> TrailerFileRelatedKeys => PdfCrossReferenceStream.FileRelatedKeys;

		protected override PdfFileSection CreateReadingSection() => new PdfFileStreamReferenceSection(File, PdfFileSectionState.Reading);
		protected override void ReadCrossReferenceSectionAndTrailer()
		{
			// Stream reference
			var fileObjects = new PdfFileObjectCollection(this);
			using (File.Reader.SetObjectContext(fileObjects))
			using (File.Reader.SetDoNotDecrypt())
			{
				this.crossReferenceStream = ReadCrossReferenceStream(File.Reader.Position, fileObjects, true);
			}
		}
		protected override long WriteCrossReferenceSectionAndTrailer(PdfFileWriter writer)
		{
			// Stream reference
			if (this.PreviousSection != null)
			{
				// Prev is stored relative to the header rather than the file start: a previous
				// section at 1200 with the header at 200 gives 1000.
				this.crossReferenceStream.Prev = this.PreviousSection.Position - File.Header.Position;
			}
			this.crossReferenceStream.Write();
			using (File.Reader.SetDoNotDecrypt())
			{
				this.crossReferenceStream.Seal();
			}
			using (writer.SetDoNotEncrypt(true))
			{
				return writer.WriteIndirectObject(this.crossReferenceStream.Dictionary.Stream.Indirect);
			}
		}

		internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection, int size = -1)
		{
			// A negative size, the default, takes the count from crossReferenceSection.Size; zero
			// or more is kept as given, and the same value goes to both the stream and the
			// section.
			if (size < 0)
			{
				size = crossReferenceSection.Size;
			}
			this.crossReferenceStream.SetCrossReferenceInformation(crossReferenceSection, size);
			SetSize(size);
		}


		protected override PdfFileObjectIdentifier GetFileObjectIdCore(int objectNumber)
		{
			// An object number with no entry in the stream is unknown to this section, so null is
			// returned.
			if (!this.crossReferenceStream.TryGetEntry(objectNumber, out var xRefEntry))
			{
				return null;
			}
			return new PdfFileObjectIdentifier(this, objectNumber, xRefEntry);
		}

		internal override RalsaLin.Office.Pdf.IO.FileBuilders.PdfFileIncrementalWriteBuilder CreateIncrementalWriterBuilder(PdfDocument document, PdfFile file)
			=> new RalsaLin.Office.Pdf.IO.FileBuilders.PdfFileIncrementalStreamReferenceWriteBuilder(document, file);

	}
}
