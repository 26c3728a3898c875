/*
 * Writes a whole document using a classic cross-reference table. Unlike the stream variant, it
 * ignores objectStreamsWithObjects and writes every new and trailer object directly, then records
 * the entries and writes the section with its trailer.
 */
using System.Linq;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    /// <summary>
    /// Represents a full, with table object references, writer builder class of a <see cref="PdfFile"/> instance.
    /// </summary>
    internal sealed class PdfFileFullTableReferenceWriteBuilder : PdfFileFullWriteBuilder
    {
        internal PdfFileFullTableReferenceWriteBuilder(PdfDocument document, PdfFile file)
            : base(document, file)
        {
        }

        protected override PdfFileSection BuildSections()
        {
            var fileSection = new PdfFileTableReferenceSection(this.File, PdfFileSectionState.Writing, PdfCrossReferenceType.Table);

            fileSection.SetPreviousSection(null);
            fileSection.Documents.Add(this.Document);

            var encryptEntry = this.SetTrailerEncryption(fileSection);

            var objects = GetTrailerObjects(fileSection.Trailer, null, this.NewObjects, null, out var objectStreamsWithObjects);
            this.AssignIds(objects);

            var fileObjectEntries = this.CreateFileObjectEntries(objects.Count);
            // New objects come first, then all trailer objects, each carrying the number assigned
            // just above.
            this.WriteFileObjects(this.NewObjects.Concat(objects), encryptEntry, fileObjectEntries);

            fileSection.SetCrossReferenceInformation(new PdfCrossReferenceSection(fileObjectEntries), -1);

            // The trailer dictionary is completed before fileSection.Write so it goes out in full.
            InitializeTrailerDictionary(fileSection.Trailer.Dictionary, this.Document.Dictionary);

            fileSection.Write(this.FileWriter);

            return fileSection;
        }
    }
}
