/*
 * Writes a whole document as a new file with a classic cross-reference table. It creates one
 * writing section with no previous section and adds an Encrypt entry to the trailer when needed.
 * Object numbers are assigned, the objects are written, and then the table and trailer are filled
 * and written.
 */
using System.Linq;
using RalsaLin.Office.Pdf.Objects.IO;

namespace RalsaLin.Office.Pdf.IO.FileBuilders
{
    internal sealed class PdfFileFullTableReferenceWriteBuilder : PdfFileFullWriteBuilder
    {
        #region Internal Constructors

        internal PdfFileFullTableReferenceWriteBuilder(PdfDocument document, PdfFile file) :
            base(document, file)
        {
        }

        #endregion

        #region Protected Override Methods

        protected override PdfFileSection BuildSections()
        {
            // The section starts in writing state with no previous section and only this document
            // in it, so the output holds one standalone section.
            var fileSection = new PdfFileTableReferenceSection(File, PdfFileSectionState.Writing, PdfCrossReferenceType.Table);
            fileSection.SetPreviousSection(null);
            fileSection.Documents.Add(this.Document);

            // Sets the encryption document for the trailer dictionary, if needed.
            var encryptionIndirectObject = this.SetTrailerEncryption(fileSection);

            // Gets the document and file objects.
            var trailerIndirectObjects =
                GetTrailerObjects(
                    fileSection.Trailer,
                    null,
                    this.NewObjects,
                    null,
                    out _
                );

            // Calculate new object numbers for new objects, and assign them.
            AssignIds(trailerIndirectObjects);
            // The list starts with only the free entry for object 0. It is sized for that entry
            // plus every new and trailer object, and WriteFileObjects receives it.
            var objectEntries = CreateFileObjectEntries(trailerIndirectObjects.Count);

            // Sets the file section.
            WriteFileObjects(this.NewObjects.Concat(trailerIndirectObjects), encryptionIndirectObject, objectEntries);
            // The cross-reference table is built only after WriteFileObjects has run, so it is
            // created from the entry list those writes were given.
            fileSection.SetCrossReferenceInformation(
                new PdfCrossReferenceSection(objectEntries),
                -1,
                null
            );
            // The trailer dictionary is filled from the document dictionary after the objects are
            // written and before the section itself is written.
            InitializeTrailerDictionary(fileSection.Trailer.Dictionary, this.Document.Dictionary, null);

            // Written last, once the cross-reference data and trailer are both set on the section.
            fileSection.Write(this.FileWriter);

            return fileSection;
        }

        #endregion
    }
}
