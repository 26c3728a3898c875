/*
 * Provides the shared base for writing a whole document into a fresh file. Create picks the table
 * or stream subclass from the save options. Initialize loads the document, closes or detaches the
 * input, optionally resets the dates and collects NewObjects from Root. SetFileSecurity attaches
 * encryption and records the version it needs, and signature setup records its own.
 * CoerceFileHeaderVersion folds these into the header version that BuildHeader writes. Subclasses
 * then call SetTrailerEncryption, AssignIds and CreateFileObjectEntries while building sections.
 */
using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Security;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Office.Pdf.IO.FileBuilders
{
    internal abstract class PdfFileFullWriteBuilder : PdfFileWriteBuilder
    {
        /// <summary>
        /// Holds the indirect objects found under Root. It is set at the end of Initialize and
        /// stays null before then.
        /// </summary>
        protected IList<PdfIndirectObject> NewObjects { get; private set; }

        /// <summary>
        /// Serves as the dictionary from which NewObjects is collected. It is virtual, so a
        /// subclass can start from another dictionary.
        /// </summary>
        protected virtual PdfDictionary Root => this.Document.Dictionary;

        #region Internal Fields

        /// <summary>
        /// Holds the version reported by the configured encryption. It stays null when no
        /// encryption is set.
        /// </summary>
        private PdfVersion? encryptionPdfVersion = null;

        /// <summary>
        /// Holds the version reported by the signature setup in BeforeSignatureBuild.
        /// </summary>
        private PdfVersion? signaturePdfVersion = null;

        #endregion

        #region Internal Static Methods

        internal static PdfFileFullWriteBuilder Create(PdfDocument document, PdfFile file)
        {
            // Any cross-reference type other than Table or Stream throws NotSupportedException.
            return document.SaveOptions.CrossReferenceType switch
            {
                PdfCrossReferenceType.Table => new PdfFileFullTableReferenceWriteBuilder(document, file),
                PdfCrossReferenceType.Stream => new PdfFileFullStreamReferenceWriteBuilder(document, file),
                _ => throw new System.NotSupportedException()
            };
        }

        #endregion
        #region Internal Constructors

        internal PdfFileFullWriteBuilder(PdfDocument document, PdfFile file) :
            base(document, file)
        {
        }

        #endregion
        #region Protected Sealed Methods

        /// <summary>
        /// Sealed to true, so a full write always runs Build's steps.
        /// </summary>
        protected sealed override bool ShouldBuild()
        {
            return true;
        }

        protected override void BeforeSignatureBuild()
        {
            var fromVersion = this.GetSignaturePdfVersion(out var extension, out var extensionLevel);
            signaturePdfVersion = fromVersion;
            // The extension level is set only when an extension is returned and the signature
            // version compares at or above the requested output version.
            if (extension != null && PdfVersionHelper.CompareTo(signaturePdfVersion, this.Options.Version) >= 0) this.Document.SetExtensionLevel(extension, signaturePdfVersion.Value, extensionLevel);

            base.BeforeSignatureBuild();
        }

        /// <summary>
        /// Reads all entire document if not done, and resolves all additional properties.
        /// </summary>
        protected override void Initialize()
        {
            // Loading comes first, so the whole document is in memory before its input is closed
            // or it is detached from its old file section.
            this.Document.Load();

            // With CloseInput the document is closed. Otherwise it is only removed from its
            // previous file section's document list, if it has one.
            if (this.Options.CloseInput)

                this.Document.Close();
            else
                this.Document.FileObjects?.FileSection.Documents.Remove(this.Document);

            base.Initialize();

            if (this.Options.UpdateDateInformation)
            {
                // The build time becomes the creation date and the modification date is cleared.
                this.Document.Info.CreationDate = this.BuildTime;
                this.Document.Info.ModificationDate = null;
            }

            // Collected last, after base initialization and the date updates.
            this.CalculateNewObjects();
        }

        /// <summary>
        /// Sets the encryption information.
        /// </summary>
        protected override void SetFileSecurity()
        {
            var encryption = this.Options.Encryption;
            PdfDictionary encryptionDictionary = null;
            IPdfSecurityHandler securityHandler = null;
            if (encryption != null)
            {
                encryptionDictionary = encryption.Dictionary;
                // The handler is created from the document id's creation string and the requested
                // output version.
                securityHandler = encryption.CreateSecurityHandler(this.Document.Id.CreationString, this.Options.Version);

                // The options dictionary is frozen. SetTrailerEncryption later puts a clone of it,
                // not the dictionary itself, into the file.
                encryptionDictionary.SetDeepReadOnly();
                var fromVersion = encryption.GetPdfVersion(out var extension, out var extensionLevel);
                encryptionPdfVersion = fromVersion;
                if (extension != null && PdfVersionHelper.CompareTo(encryptionPdfVersion, this.Options.Version) >= 0) this.Document.SetExtensionLevel(extension, encryptionPdfVersion.Value, extensionLevel);
            }
            // Called even without encryption, and then both arguments are null.
            this.File.SetSecurity(encryptionDictionary, securityHandler);

            base.SetFileSecurity();
        }

        protected PdfIndirectObject SetTrailerEncryption(PdfFileSection fileSection)
        {
            if (this.File.EncryptionDictionary != null)
            {
                // The clone is wrapped in a new indirect object and referenced from the trailer's
                // Encrypt entry. Callers get null when the file has no encryption dictionary.
                var encryptionIndirectObject = PdfIndirectObject.Create(this.File.EncryptionDictionary.Clone(false));
                fileSection.Trailer.Source[PdfFileTrailer.EncryptEntryInfo] = encryptionIndirectObject;
                return encryptionIndirectObject;
            }
            return null;
        }

        /// <summary>
        /// Sets newly created indirect objects read-only temporarily.
        /// </summary>
        protected sealed override void SetTemporaryReadOnly()
        {
            // Document object collection is kept in read-write because of the save process.
            this.NewObjects.Execute(obj => obj.SetShallowReadOnly());
        }

        /// <summary>
        /// Resets the read-only state of the newly created indirect objects.
        /// </summary>
        protected sealed override void ResetTemporaryReadOnly()
        {
            // Undoes SetTemporaryReadOnly for the same objects and validates each one.
            this.NewObjects.Execute(obj => obj.SetNoneReadOnlyAndValidate());
        }

        protected sealed override PdfFileReader CreateReader()
        {
            // The reader works over the file's own stream, with settings derived from the save
            // options.
            return new PdfFileReader(this.File.Stream, this.Options.CreateReaderSettings());
        }

        #endregion
        #region Protected Virtual Methods

        protected virtual PdfVersion CoerceFileHeaderVersion()
        {
            // Each ToHigher step folds in one candidate: document, encryption, signature and
            // resolved version. If the chain yields null, PDF 1.4 is used. The stream subclass
            // raises this result to at least 1.5.
            return this.Options.Version.ToHigher(this.Document.Version).ToHigher(this.encryptionPdfVersion).ToHigher(this.signaturePdfVersion).ToHigher(this.Document.GetResolvedVersion()) ?? PdfVersion.PDF_1_4;
        }

        #endregion
        #region Protected Override Methods

        protected override PdfFileHeader BuildHeader()

        {
            var header =
                new PdfFileHeader
                {
                    Version = this.CoerceFileHeaderVersion()
                };
            // The header is written to the output at once. Build calls this only when the file has
            // no header, and always before BuildSections writes objects.
            this.FileWriter.WriteFileHeader(header);

            return header;
        }

        #endregion
        #region Private Methods

        /// <summary>
        /// Collects the indirect objects under Root into NewObjects as a read-only list.
        /// </summary>
        private void CalculateNewObjects()
        {
            using (var objects = this.Root.GetDescendantIndirectObjects(true))
            {
                this.NewObjects = objects.AsReadOnly();
            }
        }

        protected void AssignIds(IEnumerable<PdfIndirectObject> newFileObjects)
        {
            // NewObjects comes first in the sequence, followed by the given objects. Numbering
            // starts at 1 because number 0 is the free entry created by CreateFileObjectEntries.
            AssignNewObjectNumbers(
                this.NewObjects.Concat(newFileObjects),
                1
            );
        }

        protected List<PdfFileObjectEntry> CreateFileObjectEntries(int newFileObjectsCount)
        {
            // The capacity is one free entry plus one per object. For example, 10 new objects and
            // 2 trailer objects give 13. Entry 0 is the head of the free list with generation
            // 65535, as the PDF cross-reference format requires.
            return
                new List<PdfFileObjectEntry>(1 + this.NewObjects.Count + newFileObjectsCount)
                {
                    new PdfFileObjectEntry(0, new PdfCrossReferenceEntry(PdfCrossReferenceEntryType.Free, 0, 65535))
                };
        }

        #endregion
    }
}
