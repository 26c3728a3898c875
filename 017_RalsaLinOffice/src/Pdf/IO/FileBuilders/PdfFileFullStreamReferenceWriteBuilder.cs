using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.IO.FileBuilders
{
    internal sealed class PdfFileFullStreamReferenceWriteBuilder : PdfFileFullWriteBuilder
    {

        #region Internal Constructors

        internal PdfFileFullStreamReferenceWriteBuilder(PdfDocument document, PdfFile file) :
            base(document, file)
        {
        }

        #endregion

        #region Protected Override Methods

        protected override PdfVersion CoerceFileHeaderVersion()
        {
            // A cross-reference stream needs at least version 1.5, so the header version is raised
            // to that if it is lower.
            return base.CoerceFileHeaderVersion().ToHigher(PdfVersion.PDF_1_5);
        }

        protected override void Initialize()
        {
            base.Initialize();

            // Adds new objects as candidates for ObjStm.
            this.NewObjects
                .Where(obj => !obj.HasCollectionId)
                .Execute(obj => obj.CollectionId = int.MaxValue);
        }

        /// <summary>
        /// Sets the encryption information.
        /// </summary>
        protected override void SetFileSecurity()
        {
            base.SetFileSecurity();

            // The trailer dictionary must be included in the root document object collection
            // in the case of stream cross reference table.
            if (File.EncryptionDictionary != null) this.Document.CatalogDictionary.IndirectParent.CollectionId = 0;
        }

        protected override PdfFileSection BuildSections()
        {
            var fileSection = new PdfFileStreamReferenceSection(File, PdfFileSectionState.Writing);
            fileSection.SetPreviousSection(null);
            fileSection.Documents.Add(this.Document);

            // Sets the encryption document for the trailer dictionary, if needed.
            var encryptionIndirectObject = SetTrailerEncryption(fileSection);

            // The encryption dictionary gets collection 0 and so is written as a top-level object,
            // never inside an object stream.
            if (encryptionIndirectObject != null) encryptionIndirectObject.CollectionId = 0;

            // Gets the document and file objects.
            var trailerIndirectObjects =
                GetTrailerObjects(
                    fileSection.Trailer,
                    null,
                    this.NewObjects,
                    null,
                    out var objectStreams
                );

            // Calculate new object numbers for new objects, and assign them.
            AssignIds(trailerIndirectObjects);
            var objectEntries = CreateFileObjectEntries(trailerIndirectObjects.Count);

            // Sets the object stream information.
            foreach (var objectStream in objectStreams)
            {
                // Each object stream appends one entry to objectEntries for every object it holds.
                objectStream.ObjectStream.Write(objectStream.Objects, objectEntries, this.FileWriter.Settings, this.File.Reader.Settings);
                fileSection.ObjectStreams.Add(objectStream.ObjectStream);
            }

            // Sets the file section and writes the indirect objects.
            var newFileObjects = this.NewObjects.Concat(trailerIndirectObjects.Take(trailerIndirectObjects.Count - 1)).Where(obj => obj.FileObjectId.IsNew);
            WriteFileObjects(newFileObjects, encryptionIndirectObject, objectEntries);

            this.FileWriter.WriteEndOfLineIfNeeded();
            // The cross-reference stream's offset is relative to the header and is taken after the
            // end of line has been written, so it points to where the stream begins.
            objectEntries.Add(fileSection.Trailer.FileObjects.SetTableEntry(
                fileSection.Trailer.Dictionary.ParentStream.IndirectParent,
                this.FileWriter.Position - this.File.Header.Position)
            );
            fileSection.SetCrossReferenceInformation(
                new PdfCrossReferenceSection(objectEntries),
                -1
            );

            InitializeTrailerDictionary(fileSection.Trailer.Dictionary, this.Document.Dictionary, null);
            fileSection.Write(this.FileWriter);

            return fileSection;
        }

        #endregion
    }
}
