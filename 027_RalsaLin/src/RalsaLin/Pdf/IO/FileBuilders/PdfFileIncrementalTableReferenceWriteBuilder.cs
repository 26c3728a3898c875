/*
 * Appends an incremental update with a classic cross-reference table. It links a new section after
 * the last or truncated section, assigns ids to added objects, and builds entries starting with
 * the free list. It then writes every changed, added and added file object at the previous
 * section's end, followed by the table and trailer.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    internal sealed class PdfFileIncrementalTableReferenceWriteBuilder : PdfFileIncrementalWriteBuilder
    {
        #region Ctor

        internal PdfFileIncrementalTableReferenceWriteBuilder(PdfDocument document, PdfFile file) 
            : base(document, file)
        {
        }
        #endregion

        #region Methods

        #region Inherited

        protected override PdfFileSection BuildSections()
        {
            var trailerSection = TruncateIfNecessary();
            // Without changed content, the truncated or last section is returned and no new
            // section is written.
            if (!HasChangedContent) return trailerSection;

            var section = new PdfFileTableReferenceSection(File, PdfFileSectionState.Writing, PdfCrossReferenceType.Table);
            section.SetPreviousSection(trailerSection);

            trailerSection.Documents.Move(Document, section);

            bool isNew;
            var encryptIndirectParent = SetTrailerEncryption(section, out isNew);

            ICollection<PdfObjectStreamWithObjects> objectStreamsWithObjects;
            var addedFileObjects = GetTrailerObjects(section.Trailer, null, ChangedObjects.Concat(AddedObjects), trailerSection, out objectStreamsWithObjects);
            int objectNumber, freeObjectNumber;
            objectNumber = AssignIds(addedFileObjects, section, out freeObjectNumber);

            var entries = CreateFileObjectEntriesWithFreeList(addedFileObjects.Count, freeObjectNumber, trailerSection);

            PositionAtEnd(trailerSection);

            // Unlike the stream variant, no object is filtered out here, and the encrypt object is
            // passed only when it was newly created.
            WriteFileObjects(ChangedObjects.Concat(AddedObjects).Concat(addedFileObjects), isNew ? encryptIndirectParent : null, entries);

            section.SetCrossReferenceInformation(new PdfCrossReferenceSection(entries), objectNumber, null);

            // A reused encrypt object is handed to the trailer dictionary, while a new one was
            // already stored in the trailer by SetTrailerEncryption.
            InitializeTrailerDictionary(section.Trailer.Dictionary, Document.Dictionary, isNew ? null : encryptIndirectParent);
            section.Write(FileWriter);

            return section;
        }
        #endregion
        #endregion
    }
}
