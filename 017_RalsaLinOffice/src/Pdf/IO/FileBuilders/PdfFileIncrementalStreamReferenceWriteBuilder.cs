/*
 * Appends an incremental update section to an existing PDF file, in two variants: one records the
 * new objects in a cross-reference stream and can pack objects into object streams, the other
 * records them in a classic cross-reference table. Both run the same sequence in BuildSections:
 * truncate to a previous section, link a new section after it, move the document into it, set
 * trailer encryption, collect trailer objects, assign ids, build entries seeded with the free
 * list, write the objects at the file end, then write the section. When nothing changed, no
 * section is written and the previous one is returned unchanged.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using System.IO;

namespace RalsaLin.Office.Pdf.IO.FileBuilders
{
    internal sealed class PdfFileIncrementalStreamReferenceWriteBuilder : PdfFileIncrementalWriteBuilder
    {
        internal PdfFileIncrementalStreamReferenceWriteBuilder(PdfDocument document, PdfFile file)
            : base(document, file)
        { }

        protected override void Initialize()
        {
            base.Initialize();

            if (HasChangedContent)
            {
                // Added objects lacking a collection id receive Int32.MaxValue, so they never sit
                // at 0, the value BuildSections uses to select changed objects for direct writing.
                AddedObjects.Where(obj => !obj.HasCollectionId).Execute(obj => obj.CollectionId = Int32.MaxValue);

                if (Options.CompressChangedObjects)
                {
                    // Changed objects join them only when CompressChangedObjects is set; otherwise
                    // those at 0 or without an id stay on the direct-write path.
                    ChangedObjects.Where(obj => !obj.HasCollectionId || obj.CollectionId == 0).Execute(obj => obj.CollectionId = Int32.MaxValue);
                }
            }
        }

        protected override void SetFileSecurity()
        {
            base.SetFileSecurity();

            //NOTE: это необходимо для PDF 1.5+
            if (File.EncryptionDictionary != null)
            {
                // With encryption present the catalog's object is given collection id 0, the same
                // value that marks changed objects for direct writing in BuildSections.
                Document.CatalogDictionary.IndirectParent.CollectionId = 0;
            }
        }

        protected override PdfFileSection BuildSections()
        {
            // The section returned here is the one the new section follows, and it is also the
            // result when there is nothing to write.
            PdfFileSection previousSection = TruncateIfNecessary();

            if (!HasChangedContent)
            {
                return previousSection;
            };

            PdfFileStreamReferenceSection section = new PdfFileStreamReferenceSection(File, PdfFileSectionState.Writing);
            section.SetPreviousSection(previousSection);

            //NOTE: для нормального отображения документа в Aracobat Reeder необходимо быть первым в цепочке
            previousSection.Documents.Move(Document, section);

            //NOTE: для нового документа надо создавать ID, если его нет для трейлера, репозитория или сигнатуры

            PdfIndirectObject encryptionDictionaryReference = SetTrailerEncryption(section, out var mustCreateId);

            //NOTE: ссылка без потока не пишется
            if (encryptionDictionaryReference != null & mustCreateId)
            {
                // When a new ID must be created, the encryption dictionary gets collection id 0
                // and is passed to WriteFileObjects as the object written first; the trailer
                // dictionary then receives null instead of this reference.
                encryptionDictionaryReference.CollectionId = 0;
            }

            IList<PdfIndirectObject> trailerObjects = GetTrailerObjects(section.Trailer, null,
                ChangedObjects.Concat(AddedObjects), previousSection, out var newObjectStreams);

            // AssignIds returns the cross-reference offset and the previous next object id, which
            // together with the trailer object count seed the entry list with the earlier free
            // list.
            int crossReferenceOffset = AssignIds(trailerObjects, section, out var oldNextFileObjectId);

            List<PdfFileObjectEntry> fileObjectEntries = CreateFileObjectEntriesWithFreeList(trailerObjects.Count, oldNextFileObjectId, previousSection);

            //NOTE: только ссылочные потоки могут хранить потоки объектов
            foreach (PdfObjectStreamWithObjects pair in newObjectStreams)
            {
                // Each new object stream is serialized with the shared entry list and the writer
                // and reader settings, then added to the section.
                pair.ObjectStream.Write(pair.Objects, fileObjectEntries, FileWriter.Settings, File.Reader.Settings);

                section.ObjectStreams.Add(pair.ObjectStream);
            };

            PositionAtEnd(previousSection);

            //NOTE: сначала записывается идентификатор, если необходимо
            WriteFileObjects(
                ChangedObjects.Where(obj => obj.CollectionId == 0)
                .Concat(AddedObjects.Concat(trailerObjects.Take(trailerObjects.Count - 1)).Where(obj => obj.FileObjectId.IsNew)),
                mustCreateId ? encryptionDictionaryReference : null,
                fileObjectEntries);

            FileWriter.WriteEndOfLineIfNeeded();

            // The offset is measured from the header, not the file start: with the header at byte
            // 10 and the writer at 5010, the entry records 5000.
            fileObjectEntries.Add(section.Trailer.FileObjects.SetTableEntry(section.Trailer.Dictionary.ParentStream.IndirectParent,
                (FileWriter.Position - File.Header.Position)));

            section.SetCrossReferenceInformation(new PdfCrossReferenceSection(fileObjectEntries), crossReferenceOffset);

            // The encryption reference goes into the trailer only when it was not already written
            // as the leading identifier object.
            InitializeTrailerDictionary(section.Trailer.Dictionary, Document.Dictionary, mustCreateId ? null : encryptionDictionaryReference);

            section.Write(FileWriter);

            return section;
        }
    }

    internal sealed class PdfFileIncrementalTableReferenceWriteBuilder : PdfFileIncrementalWriteBuilder
    {
        internal PdfFileIncrementalTableReferenceWriteBuilder(PdfDocument document, PdfFile file)
            : base(document, file)
        { }

        protected override PdfFileSection BuildSections()
        {
            PdfFileSection previousSection = TruncateIfNecessary();

            if (!HasChangedContent)
            {
                return previousSection;
            };

            PdfFileTableReferenceSection section = new PdfFileTableReferenceSection(File, PdfFileSectionState.Writing, PdfCrossReferenceType.Table);
            section.SetPreviousSection(previousSection);

            previousSection.Documents.Move(Document, section);

            //NOTE: для нового документа надо создавать ID, если его нет для трейлера, репозитория или сигнатуры

            PdfIndirectObject encryptionDictionaryReference = SetTrailerEncryption(section, out var mustCreateId);

            // Any object streams produced are discarded here, so every changed, added and trailer
            // object is written directly instead.
            IList<PdfIndirectObject> trailerObjects = GetTrailerObjects(section.Trailer, null,
               ChangedObjects.Concat(AddedObjects), previousSection, out var _);

            int crossReferenceOffset = AssignIds(trailerObjects, section, out var oldNextFileObjectId);

            List<PdfFileObjectEntry> fileObjectEntries = CreateFileObjectEntriesWithFreeList(trailerObjects.Count, oldNextFileObjectId, previousSection);

            PositionAtEnd(previousSection);

            //NOTE: вставлять идентификатор не нужно, если он будет не первым объектом, не нужно делать объект на запись, так как он будет всегда последним
            WriteFileObjects(ChangedObjects.Concat(AddedObjects).Concat(trailerObjects),
                mustCreateId ? encryptionDictionaryReference : null,
                fileObjectEntries);

            // Unlike the stream variant, no entry for the section itself is appended before this,
            // and the extra argument is passed as null.
            section.SetCrossReferenceInformation(new PdfCrossReferenceSection(fileObjectEntries), crossReferenceOffset, null);

            InitializeTrailerDictionary(section.Trailer.Dictionary, Document.Dictionary, mustCreateId ? null : encryptionDictionaryReference);

            section.Write(FileWriter);

            return section;
        }
    }
}
