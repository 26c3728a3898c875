/*
 * Writes a given root dictionary as an FDF file, reusing the full PDF write pipeline. The pipeline
 * runs on a placeholder document whose save options are fixed at version 1.2, with date, ID and
 * producer updates turned off. The header is written as "FDF-major.minor". The section is written
 * with the objects reachable from the root, then its cross-reference data is set, and then the
 * section writes itself and its trailer.
 */
using System;
using System.Globalization;
using System.IO;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.IO.FileBuilders;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;

namespace RalsaLin.Office.Pdf.Forms.IO
{
    internal sealed class FdfFileWriteBuilder : PdfFileFullWriteBuilder
    {
        internal FdfFileWriteBuilder(PdfDictionary root, Stream stream) : this(root, new PdfFileStream(null, stream, true))
        {
        }
        private FdfFileWriteBuilder(PdfDictionary root, PdfFileStream stream) : base(CreateDummyDocument(), new PdfFile(stream))
        {
            // A cross-reference table is written only when the save options name a cross-reference
            // type.
            trailer = new FdfFileSection(File, PdfFileSectionState.Writing, Options.crossReferenceType != null).Trailer;
            trailer.Root = root;
        }



        #region Fields
        private readonly FdfFileTrailer trailer;
        #endregion


        #region Methods
        private static PdfDocument CreateDummyDocument()
        {
            PdfDocument document = new PdfDocument();

            PdfSaveOptions options = document.SaveOptions;
            options.Version = PdfVersion.PDF_1_2;
            options.UpdateDateInformation = false;
            options.UpdateId = false;
            options.UpdateProducerInformation = false;

            return document;
        }


        protected override PdfDictionary Root => trailer.Dictionary;



        protected override PdfFileHeader BuildHeader()
        {
            // With the fixed version 1.2, the header value becomes "FDF-1.2".
            PdfVersionHelper.ToMajorMinor(Options.Version.Value, out int major, out int minor);

            PdfFileHeader fileHeader = new PdfFileHeader() { MajorVersion = major, MinorVersion = minor, Value = string.Format(NumberFormatInfo.InvariantInfo, "FDF-{0}.{1}", major, minor) };
            FileWriter.WriteFileHeader(fileHeader);

            return fileHeader;
        }

        protected override PdfFileSection BuildSections()
        {
            FdfFileSection section = (FdfFileSection)trailer.FileObjects.FileSection;
            section.SetPreviousSection(null);

            // The extra object list is empty, so only the objects gathered in NewObjects are
            // written.
            PdfIndirectObject[] allIndirectObjects = Empty<PdfIndirectObject>.Array;
            AssignIds(allIndirectObjects);

            var fileObjectEntries = CreateFileObjectEntries(allIndirectObjects.Length);   //Cross-Reference
            WriteFileObjects(System.Linq.Enumerable.Concat(NewObjects, allIndirectObjects), null, fileObjectEntries);

            // Must come after WriteFileObjects, which fills the entries with offsets, and before
            // section.Write, which writes the table and trailer.
            section.SetCrossReferenceInformation(new PdfCrossReferenceSection(fileObjectEntries));

            section.Write(FileWriter);

            return section;
        }
        #endregion
    }
}
