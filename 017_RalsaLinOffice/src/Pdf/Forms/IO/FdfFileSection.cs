/*
 * Represents the single section of an FDF file, with a cross-reference table and an
 * FdfFileTrailer. When reading, ReadCrossReferenceSectionAndTrailer either reads an existing table
 * or builds one by walking the objects from the header, then loads the trailer. When writing, the
 * builder must call SetCrossReferenceInformation before the base write path reaches
 * WriteCrossReferenceSectionAndTrailer. Previous sections, encryption keys, cross-reference
 * streams and incremental updates are not supported.
 */
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.IO.FileBuilders;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Forms.IO
{
    internal sealed class FdfFileSection : PdfFileSection
    {
        internal FdfFileSection(PdfFile file, PdfFileSectionState state, bool writeCrossReferenceSection) : base(file, state)
        {
            // Only a section being written creates its own trailer. A section being read gets its
            // trailer from ReadCrossReferenceSectionAndTrailer.
            if (state == PdfFileSectionState.Writing)
            {
                trailer = new FdfFileTrailer(this);

                this.writeCrossReferenceSection = writeCrossReferenceSection;
            }
        }



        #region Fields
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCrossReferenceSection crossReferenceSection;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private FdfFileTrailer trailer;

        /// <summary>
        /// When false, no cross-reference table is written and the header position is reported in
        /// its place.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool writeCrossReferenceSection;
        #endregion


        #region Properties
        public override PdfCrossReferenceType CrossReferenceType => PdfCrossReferenceType.Table;

        public override PdfCrossReferenceSection CrossReferenceSection => crossReferenceSection;

        protected override IPdfFileTrailer TrailerCore => Trailer;
        public FdfFileTrailer Trailer => trailer;



        internal override ICollection<PdfName> TrailerFileRelatedKeys => Empty<PdfName>.Array;

        internal override PdfFileSection PreviousDocumentSection => null;

        protected override PdfDictionary XRefStmDictionary => null;
        #endregion


        #region Methods
        #region Methods_Reading
        protected override PdfFileSection CreateReadingSection() => throw new System.NotSupportedException();
        
        protected override void ReadCrossReferenceSectionAndTrailer()
        {
            PdfFileObjectCollection fileObjects = new PdfFileObjectCollection(this);

            // A '%' means the reader sits on the header because no table start was found, so the
            // table is rebuilt from the objects. An 'x' starts an "xref" table. Any other byte is
            // rejected.
            switch (File.Reader.PeekByte())
            {
                case PdfCharInfo.PercentSign:
                    crossReferenceSection = ParseCrossReferenceTableSection(this, fileObjects);
                    break;
                case PdfCharInfo.LatinSmallLetterX:
                    crossReferenceSection = File.Reader.ReadCrossReferenceTableSection();
                    break;
                default:
                    throw new System.NotSupportedException();
            }

            using (PdfObjectStoreReader.ObjectContextResetter resetter = File.Reader.SetObjectContext(fileObjects))
            {
                trailer = new FdfFileTrailer(File.Reader.ReadFileTrailer(), fileObjects);
            }

            // The trailer size is taken from the cross-reference section, not from the trailer
            // dictionary.
            trailer.SetSize(crossReferenceSection.Size);
        }
        private static PdfCrossReferenceSection ParseCrossReferenceTableSection(PdfFileSection fileSection, PdfFileObjectCollection fileObjects)
        {
            // Security is cleared before any object bodies are read here.
            fileSection.File.SetSecurity(null, null);   //This cross-reference section is not related to streams and strings.

            List<PdfFileObjectEntry> fileObjectEntryList = new List<PdfFileObjectEntry>();
            PdfFileReader reader = fileSection.File.Reader;
            PdfCrossReferenceSection crossReferenceSection;
            using (PdfObjectStoreReader.ObjectContextResetter resetter = reader.SetObjectContext(fileObjects))
            {
                while (true)
                {
                    reader.SkipWhiteSpacesAndComments();

                    // A 't' after white space and comments is taken as the start of "trailer" and
                    // ends the object scan.
                    if (reader.PeekByte() == PdfCharInfo.LatinSmallLetterT) //Trailer
                    {
                        crossReferenceSection = new PdfCrossReferenceSection(fileObjectEntryList);

                        break;
                    }

                    // The offset is captured before the object id is read, so the table entry
                    // points at the start of "n g obj".
                    long offset = reader.Position;
                    PdfIndirectObjectIdentifier objectId = reader.ReadIndirectObjectId();
                    PdfIndirectObject indirectObject = fileObjects[objectId];

                    fileObjectEntryList.Add(fileObjects.SetTableEntry(indirectObject, offset));

                    // Each object body is read right after its entry is registered.
                    reader.ReadRootIndirectObject(offset, indirectObject, true);
                }
            }

            return crossReferenceSection;
        }
        #endregion

        #region Methods_Writing
        protected override long WriteCrossReferenceSectionAndTrailer(PdfFileWriter writer)
        {
            // The returned value is the table offset when a table is written, or otherwise the
            // header position.
            long xRefStreamOffset = writeCrossReferenceSection ? writer.WriteCrossReferenceTableSection(crossReferenceSection) : File.Header.Position;

            // The trailer is sealed before it is written, so its dictionary cannot change during
            // or after writing.
            Trailer.Seal();
            writer.WriteFileTrailer(Trailer.Dictionary);

            return xRefStreamOffset;
        }

        internal void SetCrossReferenceInformation(PdfCrossReferenceSection crossReferenceSection)
        {
            this.crossReferenceSection = crossReferenceSection;

            SetSize(crossReferenceSection.Size);
        }



        protected override PdfFileObjectIdentifier GetFileObjectIdCore(int objectNumber)
        {
            // Table entries may be stored unread. An undefined entry is read from its file
            // position on first use and cached back into the subsection. Object numbers outside
            // the table yield null.
            if (crossReferenceSection.TryGetEntry(objectNumber, out PdfCrossReferenceSubsection subsection, out int index))
            {
                PdfCrossReferenceEntry entry = subsection[index];

                if (!entry.IsDefined)
                    subsection.SetEntry(index, entry = File.Reader.ReadCrossReferenceTableEntry(subsection.GetEntryPosition(index)));

                return new PdfFileObjectIdentifier(this, objectNumber, entry);
            }

            return null;
        }
        #endregion

        #region Methods_IncrementalUpdate
        internal override PdfFileIncrementalWriteBuilder CreateIncrementalWriterBuilder(PdfDocument document, PdfFile file)
        {
            throw new System.NotSupportedException();
        }
        #endregion
        #endregion
    }
}
