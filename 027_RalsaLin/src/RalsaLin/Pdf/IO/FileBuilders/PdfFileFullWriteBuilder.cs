/*
 * Base for builders that rewrite a whole document into a PdfFile. Initialize loads the document,
 * then either closes its input or detaches it from its old file section. It may stamp the creation
 * date, and finally collects every indirect object reachable from Root as NewObjects. The security
 * and signature steps record the PDF versions they need and may set extension levels.
 * CoerceFileHeaderVersion takes the highest of these versions for the header. Subclasses, chosen
 * by Create from the save options, build the single section with AssignIds,
 * CreateFileObjectEntries and SetTrailerEncryption.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Collections;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    /// <summary>
    /// Represents a full writer builder class of a <see cref="PdfFile"/> instance.
    /// </summary>
    internal abstract class PdfFileFullWriteBuilder : PdfFileWriteBuilder
    {
        /// <summary>
        /// Versions required by encryption and signatures, null when unset; they only raise the
        /// header version if set before BuildHeader runs.
        /// </summary>
        private PdfVersion? encryptionPdfVersion;
        private PdfVersion? signaturePdfVersion;

        /// <summary>
        /// Set in Initialize; stays null until then.
        /// </summary>
        protected IList<PdfIndirectObject> NewObjects { get; private set; }

        protected virtual PdfDictionary Root => this.Document.Dictionary;

        internal static PdfFileFullWriteBuilder Create(PdfDocument document, PdfFile file)
        {
            switch (document.SaveOptions.CrossReferenceType)
            {
                case PdfCrossReferenceType.Table:
                {
                    return new PdfFileFullTableReferenceWriteBuilder(document, file);
                }
                case PdfCrossReferenceType.Stream:
                {
                    return new PdfFileFullStreamReferenceWriteBuilder(document, file);
                }
                default:
                {
                    // Any cross-reference type other than Table or Stream throws.
                    throw new System.NotSupportedException();
                }
            }
        }

        internal PdfFileFullWriteBuilder(PdfDocument document, PdfFile file)
            : base(document, file)
        {
        }

        protected sealed override bool ShouldBuild()
        {
            return true;
        }

        protected override void BeforeSignatureBuild()
        {
            this.signaturePdfVersion = this.GetSignaturePdfVersion(out var extName, out var extLevel);
            // An extension level is set only when the signature names an extension and its version
            // compares at or above the requested version.
            if (extName != null && PdfVersionHelper.CompareTo(this.signaturePdfVersion, this.Options.Version) >= 0)
            {
                this.Document.SetExtensionLevel(extName, this.signaturePdfVersion.Value, extLevel);
            }

            base.BeforeSignatureBuild();
        }

        protected override void Initialize()
        {
            // The document is loaded before its input is closed or it is detached, so its objects
            // remain available for writing.
            this.Document.Load();
            if (this.Options.CloseInput)
            {
                this.Document.Close();
            }
            else
            {
                // The ?. skips detaching when the document has no file objects.
                this.Document.FileObjects?.FileSection.Documents.Remove(this.Document);
            }

            base.Initialize();

            if (this.Options.UpdateDateInformation)
            {
                // The creation date becomes the build time and the modification date is removed.
                this.Document.Info.CreationDate = this.BuildTime;
                this.Document.Info.ModificationDate = null;
            }

            // Runs after the earlier steps, so the collected set reflects the document after they
            // have run.
            this.CalculateNewObjects();
        }

        protected override void SetFileSecurity()
        {
            var encryption = this.Options.Encryption;
            PdfDictionary encryptDictionary = null;
            IPdfSecurityHandler securityHandler = null;

            if (encryption != null)
            {
                encryptDictionary = encryption.Dictionary;

                // The handler is built from the document id's creation string and the requested
                // version.
                securityHandler = encryption.CreateSecurityHandler(this.Document.Id.CreationString, this.Options.Version);
                // The dictionary is made deeply read-only before it is given to the file.
                encryptDictionary.SetDeepReadOnly();

                this.encryptionPdfVersion = encryption.GetPdfVersion(out var extName, out var extLevel);
                if (extName != null && PdfVersionHelper.CompareTo(this.encryptionPdfVersion, this.Options.Version) >= 0)
                {
                    this.Document.SetExtensionLevel(extName, this.encryptionPdfVersion.Value, extLevel);
                }
            }

            // Called even without encryption, in which case both arguments are null.
            this.File.SetSecurity(encryptDictionary, securityHandler);

            base.SetFileSecurity();
        }

        protected PdfIndirectObject SetTrailerEncryption(PdfFileSection fileSection)
        {
            var encryptEntry = this.File.EncryptionDictionary;

            if (encryptEntry != null)
            {
                // A clone of the file's encryption dictionary is wrapped in a new indirect object
                // and stored as the trailer's Encrypt entry. Null is returned when the file has no
                // encryption.
                var encryptIndirectObject = PdfIndirectObject.Create((PdfBasicObject)encryptEntry.Clone(false));
                fileSection.Trailer.Source[PdfFileTrailer.EncryptEntryInfo] = encryptIndirectObject;

                return encryptIndirectObject;
            }

            return null;
        }

        protected sealed override void SetTemporaryReadOnly()
        {
            // Only the top level of each new object is made read-only; ResetTemporaryReadOnly
            // reverses this and validates.
            this.NewObjects.Execute(obj => obj.SetShallowReadOnly());
        }

        protected sealed override void ResetTemporaryReadOnly()
        {
            this.NewObjects.Execute(obj => obj.SetNoneReadOnlyAndValidate());
        }

        protected sealed override PdfFileReader CreateReader()
        {
            return new PdfFileReader(this.File.Stream, this.Options.CreateReaderSettings());
        }

        protected virtual PdfVersion CoerceFileHeaderVersion()
        {
            // The header gets the highest of the requested, document, encryption, signature and
            // resolved versions, or PDF 1.4 when the chain yields null.
            return PdfVersionHelper.ToHigher(PdfVersionHelper.ToHigher(PdfVersionHelper.ToHigher(PdfVersionHelper.ToHigher(this.Options.Version, this.Document.Version), this.encryptionPdfVersion), this.signaturePdfVersion), this.Document.GetResolvedVersion()) ?? PdfVersion.PDF_1_4;
        }

        protected override PdfFileHeader BuildHeader()
        {
            var fileHeader = new PdfFileHeader
            {
                Version = this.CoerceFileHeaderVersion(),
            };

            // The header is written to the output as soon as it is built, before any section.
            this.FileWriter.WriteFileHeader(fileHeader);
            return fileHeader;
        }

        private void CalculateNewObjects()
        {
            using (var collection = this.Root.GetDescendantIndirectObjects(readIndirectValue: true))
            {
                this.NewObjects = collection.AsReadOnly();
            }
        }

        protected void AssignIds(IEnumerable<PdfIndirectObject> newFileObjects)
        {
            // NewObjects are numbered before the extra file objects, starting from 1 so that 0
            // stays the free entry.
            AssignNewObjectNumbers(NewObjects.Concat(newFileObjects), 1);
        }

        protected List<PdfFileObjectEntry> CreateFileObjectEntries(int newFileObjectsCount)
        {
            // Capacity covers the free entry plus every new and extra object, for example 1 + 10 +
            // 2 = 13. Entry 0 is the free head with generation 65535, as the PDF cross-reference
            // format requires.
            return new List<PdfFileObjectEntry>(1 + this.NewObjects.Count + newFileObjectsCount)
            {
                new PdfFileObjectEntry(0, new PdfCrossReferenceEntry(PdfCrossReferenceEntryType.Free, 0, ushort.MaxValue)),
            };
        }
    }
}
