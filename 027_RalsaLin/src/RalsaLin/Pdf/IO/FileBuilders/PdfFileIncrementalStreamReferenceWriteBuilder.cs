/*
 * Appends an incremental update whose cross-reference data is written as a stream, so changed and
 * added objects can be grouped into object streams. Initialize sets collection id Int32.MaxValue
 * on objects that have none, while SetFileSecurity and BuildSections set collection id 0 on the
 * catalog's object and on a newly created encrypt object. BuildSections then writes the object
 * streams, then the objects written directly, then the trailer stream's entry, and finally the
 * section.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Pdf.IO.ContentHandling;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    internal sealed class PdfFileIncrementalStreamReferenceWriteBuilder : PdfFileIncrementalWriteBuilder
    {
        #region Ctor
        internal PdfFileIncrementalStreamReferenceWriteBuilder(PdfDocument document, PdfFile file) 
            : base(document, file)
        {
        }
        #endregion

        #region Methods

        #region Inherited
        protected override void Initialize()
        {
            base.Initialize();

            // Added objects that already carry a collection id keep it, and only unassigned ones
            // get Int32.MaxValue.
            if (HasChangedContent) AddedObjects.Where(obj => !obj.HasCollectionId).Execute(obj => obj.CollectionId = Int32.MaxValue);

            // Changed objects are regrouped only when CompressChangedObjects is on, and an id of 0
            // is treated like no id and replaced.
            if (HasChangedContent && Options.CompressChangedObjects) ChangedObjects.Where(obj => !obj.HasCollectionId || obj.CollectionId == 0).Execute(obj => obj.CollectionId = Int32.MaxValue);
        }
        protected override void SetFileSecurity()
        {
            base.SetFileSecurity();

            // With encryption, the catalog's object gets collection id 0, so if it is changed it
            // passes the CollectionId == 0 filter that BuildSections applies before
            // WriteFileObjects.
            if (File.EncryptionDictionary != null) Document.CatalogDictionary.IndirectParent.CollectionId = 0;
        }
        protected override PdfFileSection BuildSections()
        {
            var trailerSection = TruncateIfNecessary();
            if (!HasChangedContent) return trailerSection;

            var section = new PdfFileStreamReferenceSection(File, PdfFileSectionState.Writing);
            section.SetPreviousSection(trailerSection);

            trailerSection.Documents.Move(Document, section);

            bool isNew;
            var encryptIndirectParent = SetTrailerEncryption(section, out isNew);
            // Only a freshly cloned encrypt object is set to collection id 0, and one reused from
            // the previous section keeps its id.
            if (encryptIndirectParent != null && isNew) encryptIndirectParent.CollectionId = 0;

            ICollection<PdfObjectStreamWithObjects> objectStreamsWithObjects;
            var addedFileObjects = GetTrailerObjects(section.Trailer, null, ChangedObjects.Concat(AddedObjects), trailerSection, out objectStreamsWithObjects);

            int size, freeObjectNumber;
            size = AssignIds(addedFileObjects, section, out freeObjectNumber);

            var entries = CreateFileObjectEntriesWithFreeList(addedFileObjects.Count, freeObjectNumber, trailerSection);
            foreach (var objectStreamWithObjects in objectStreamsWithObjects)
            {
                // Each object stream is written with the shared entries list and then recorded on
                // the section.
                objectStreamWithObjects.ObjectStream.Write(objectStreamWithObjects.Objects, entries, FileWriter.Settings, File.Reader.Settings);
                section.ObjectStreams.Add(objectStreamWithObjects.ObjectStream);
            }

            PositionAtEnd(trailerSection);

            // Changed objects are written here only when their collection id is 0. Added objects,
            // and every added file object except the last, are written only if their file object
            // id is still new.
            WriteFileObjects(ChangedObjects.Where(obj => obj.CollectionId == 0).Concat(AddedObjects.Concat(addedFileObjects.Take(addedFileObjects.Count - 1)).Where(obj => obj.FileObjectId.IsNew)), isNew ? encryptIndirectParent : null, entries);
            FileWriter.WriteEndOfLineIfNeeded();
            // The trailer dictionary's parent stream gets its entry at the current position,
            // stored as an offset from the file header.
            entries.Add(section.Trailer.FileObjects.SetTableEntry(section.Trailer.Dictionary.ParentStream.IndirectParent, FileWriter.Position - File.Header.Position));
            section.SetCrossReferenceInformation(new PdfCrossReferenceSection(entries), size);

            InitializeTrailerDictionary(section.Trailer.Dictionary, Document.Dictionary, isNew ? null : encryptIndirectParent);
            section.Write(FileWriter);

            return section;
        }
        #endregion
        #endregion
    }
}
