/*
 * Writes a whole document using a cross-reference stream instead of a table. It raises the header
 * version floor to PDF 1.5 and gives objects without a collection id the value int.MaxValue. When
 * encrypting, it sets the collection id of the catalog's indirect object and of the Encrypt object
 * to 0. BuildSections assigns numbers, fills object streams from the grouped trailer objects,
 * writes the remaining new objects directly and adds the cross-reference stream's own entry last,
 * then writes the section.
 */
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    /// <summary>
    /// Represents a full, with stream object references, writer builder class of a <see cref="PdfFile"/> instance.
    /// </summary>
    internal sealed class PdfFileFullStreamReferenceWriteBuilder : PdfFileFullWriteBuilder
    {
        internal PdfFileFullStreamReferenceWriteBuilder(PdfDocument document, PdfFile file)
            : base(document, file)
        {
        }

        protected override PdfVersion CoerceFileHeaderVersion()
        {
            return PdfVersionHelper.ToHigher(base.CoerceFileHeaderVersion(), PdfVersion.PDF_1_5);
        }

        protected override void Initialize()
        {
            base.Initialize();
            // Only objects that lack a collection id are changed; ids already set are kept.
            this.NewObjects.Where(obj => !obj.HasCollectionId).Execute(obj => obj.CollectionId = int.MaxValue);
        }

        protected override void SetFileSecurity()
        {
            base.SetFileSecurity();
            if (this.File.EncryptionDictionary != null)
            {
                // Runs after the base call, which stores the chosen encryption on the file, so
                // EncryptionDictionary is non-null here only when encrypting.
                this.Document.CatalogDictionary.IndirectParent.CollectionId = 0;
            }
        }

        protected override PdfFileSection BuildSections()
        {
            var fileSection = new PdfFileStreamReferenceSection(this.File, PdfFileSectionState.Writing);

            fileSection.SetPreviousSection(null);
            fileSection.Documents.Add(this.Document);

            var encryptEntry = this.SetTrailerEncryption(fileSection);

            if (encryptEntry != null)
            {
                encryptEntry.CollectionId = 0;
            }

            var file = this.File;
            var writer = this.FileWriter;
            var streamReferenceSection = (PdfFileStreamReferenceSection)fileSection;
            var objectStreams = streamReferenceSection.ObjectStreams;

            // Besides the extra objects, this yields groups of objects per object stream. The last
            // element of objects is not passed to WriteFileObjects below.
            var objects = GetTrailerObjects(fileSection.Trailer, null, this.NewObjects, null, out var objectStreamsWithObjects);
            // Numbers are assigned before anything is written, because object streams and
            // cross-reference entries record object numbers.
            this.AssignIds(objects);

            var fileObjectEntries = this.CreateFileObjectEntries(objects.Count);
            foreach (var objectStreamWithObjects in objectStreamsWithObjects)
            {
                // Each object stream serializes its group and appends one entry per object to
                // fileObjectEntries before any direct objects are written.
                objectStreamWithObjects.ObjectStream.Write(objectStreamWithObjects.Objects, fileObjectEntries, writer.Settings, file.Reader.Settings);
                objectStreams.Add(objectStreamWithObjects.ObjectStream);
            }

            this.WriteFileObjects(this.NewObjects.Concat(objects.Take(objects.Count - 1)).Where(obj => obj.FileObjectId.IsNew), encryptEntry, fileObjectEntries);

            writer.WriteEndOfLineIfNeeded();
            // The end of line is written first so the recorded offset, writer position minus
            // header position, is where the trailer stream object starts; its entry is added after
            // every other entry.
            fileObjectEntries.Add(fileSection.Trailer.FileObjects.SetTableEntry(fileSection.Trailer.Dictionary.ParentStream.IndirectParent, writer.Position - file.Header.Position));
            fileSection.SetCrossReferenceInformation(new PdfCrossReferenceSection(fileObjectEntries), -1);

            // The trailer dictionary is filled in before the section is written, so its contents
            // are final when output.
            InitializeTrailerDictionary(fileSection.Trailer.Dictionary, this.Document.Dictionary);

            streamReferenceSection.Write(writer);
            return fileSection;
        }
    }
}
