/*
 * Represents a file section with a classic cross-reference table and trailer dictionary,
 * optionally paired with a cross-reference stream whose position is given by the trailer's XRefStm
 * entry. Reading parses the table, then the trailer with decryption suspended, then that stream if
 * present. Lookups try the table first, loading undefined entries from the file on demand, and
 * fall back to the stream. Writing updates the trailer's Size and Prev, writes the table, then
 * seals the trailer and writes it unencrypted.
 */
namespace RalsaLin.Office.Pdf.IO
{
	using System.Collections.Generic;
	using RalsaLin.Office.Pdf.Objects;
	using RalsaLin.Office.Pdf.Objects.IO;
	using RalsaLin.Office.Pdf.Objects.IO.Serialization;

	internal sealed class PdfFileTableReferenceSection : PdfFileSection
	{
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private PdfCrossReferenceSection crossReferenceSection;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private PdfFileTrailer trailer;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private PdfCrossReferenceStream xRefStm;

		internal PdfFileTableReferenceSection(PdfFile file, PdfFileSectionState state, PdfCrossReferenceType crossReferenceType = PdfCrossReferenceType.Table) : base(file, state)
		{
			if (state == PdfFileSectionState.Writing)
			{
				this.trailer = new PdfFileTrailer(this);
				// Any type other than Table adds a cross-reference stream that shares the
				// trailer's file object collection.
				if (crossReferenceType != PdfCrossReferenceType.Table)
				{
					this.xRefStm = new PdfCrossReferenceStream(this.trailer.FileObjects);
				}
			}
		}

		/// <summary>
		/// Reported as Table even when an XRefStm stream is also present.
		/// </summary>
		public override PdfCrossReferenceType CrossReferenceType => PdfCrossReferenceType.Table;
		public override PdfCrossReferenceSection CrossReferenceSection => this.crossReferenceSection;
		protected override IPdfFileTrailer TrailerCore => Trailer;
		public PdfFileTrailer Trailer => this.trailer;
		internal override ICollection<PdfName> TrailerFileRelatedKeys => PdfFileTrailer.FileRelatedKeys;

		/// <summary>
		/// With an XRefStm stream, the immediately preceding section is skipped and the result
		/// comes from that section's own PreviousDocumentSection.
		/// </summary>
		internal override PdfFileSection PreviousDocumentSection => this.xRefStm == null
			? base.PreviousDocumentSection
			: this.PreviousSection.PreviousDocumentSection;
		protected override PdfDictionary XRefStmDictionary => this.xRefStm?.Dictionary;

		protected override PdfFileSection CreateReadingSection() => new PdfFileTableReferenceSection(File, PdfFileSectionState.Reading);
		protected override void ReadCrossReferenceSectionAndTrailer()
		{
			// Table reference
			this.crossReferenceSection = File.Reader.ReadCrossReferenceTableSection();
			var fileObjects = new PdfFileObjectCollection(this);
			using (File.Reader.SetObjectContext(fileObjects))
			using (File.Reader.SetDoNotDecrypt())
			{
				this.trailer = new PdfFileTrailer(File.Reader.ReadFileTrailer(), fileObjects);
				var xRefStmPosition = this.trailer.XRefStm;
				if (xRefStmPosition != null)
				{
					// XRefStm is an offset from the header, so the header position is added to get
					// the reader position.
					this.xRefStm = ReadCrossReferenceStream(File.Header.Position + xRefStmPosition.Value, fileObjects, false);
					this.xRefStm.Seal();
				}
			}
		}
		protected override long WriteCrossReferenceSectionAndTrailer(PdfFileWriter writer)
		{
			// Table reference
			this.trailer.Size = Size;
			if (this.PreviousSection != null)
			{
				this.trailer.Prev = this.PreviousSection.Position - File.Header.Position;
			}
			// The returned position is that of the table, which precedes the trailer.
			var position = writer.WriteCrossReferenceTableSection(this.crossReferenceSection);
			using (File.Reader.SetDoNotDecrypt())
			{
				this.trailer.Seal();
			}
			using (writer.SetDoNotEncrypt(true))
			{
				writer.WriteFileTrailer(this.trailer.Dictionary);
			}
			return position;
		}

		/// <summary>
		/// Passing crossReferenceStreamSection requires the xRefStm stream created by the writing
		/// constructor with a non-Table type; a negative size takes crossReferenceSection.Size.
		/// </summary>
		internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection, int size = -1, PdfCrossReferenceSection crossReferenceStreamSection = null)
		{
			this.crossReferenceSection = crossReferenceSection;
			if (crossReferenceStreamSection != null)
			{
				this.xRefStm.SetCrossReferenceInformation(crossReferenceStreamSection);
			}
			SetSize(size >= 0 ? size : crossReferenceSection.Size);
		}

		protected override PdfFileObjectIdentifier GetFileObjectIdCore(int objectNumber)
		{
			if (this.crossReferenceSection.TryGetEntry(objectNumber, out var subsection, out var index))
			{
				var entry = subsection[index];
				// Entries are read lazily: an undefined entry is read from its file position and
				// stored back in the subsection, so later lookups reuse it.
				if (!entry.IsDefined)
				{
					subsection.SetEntry(index, entry = File.Reader.ReadCrossReferenceTableEntry(subsection.GetEntryPosition(index)));
				}
				return new PdfFileObjectIdentifier(this, objectNumber, entry);
			}
			else if (this.xRefStm != null)
			{
				// Numbers outside the table are looked up only in the XRefStm stream; without one,
				// or with no entry there, the result is null.
				if (!this.xRefStm.TryGetEntry(objectNumber, out var xRefEntry))
				{
					return null;
				}
				return new PdfFileObjectIdentifier(this, objectNumber, xRefEntry);
			}
			else
			{
				return null;
			}
		}

		internal override RalsaLin.Office.Pdf.IO.FileBuilders.PdfFileIncrementalWriteBuilder CreateIncrementalWriterBuilder(PdfDocument document, PdfFile file)
			=> new RalsaLin.Office.Pdf.IO.FileBuilders.PdfFileIncrementalTableReferenceWriteBuilder(document, file);
	}
}
