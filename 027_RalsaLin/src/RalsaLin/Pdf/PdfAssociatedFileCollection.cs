/*
 * Manages the optional AF array of a PDF object as a list of file specification wrappers. Each
 * array element must be a dictionary, which is wrapped on read and unwrapped on write. The add
 * helpers build a specification, attach an embedded file when needed, and set the relationship
 * type. Only then do they append the file, so it already meets the checks in VerifyItem:
 * relationship set and, for embedded files, a modification date and a media type present.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf
{
    internal sealed class PdfAssociatedFileCollection : PdfOptionalCollection<PdfFileSpecification>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo AFEntryInfo = new PdfDictionaryEntryInfo("AF",
            PdfValueTypes.Array, 0,
            PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Dictionary,
                0, PdfValueOptions.Required);

        internal PdfAssociatedFileCollection(PdfObject source) :
            base(PdfArrayProvider.Create(source, AFEntryInfo), ItemInfo)
        {
        }

        internal PdfAssociatedFileCollection(IPdfArrayProvider arrayProvider) : base(arrayProvider, ItemInfo)
        {
        }

        /// <summary>
        /// A linked file has no embedded stream, so VerifyItem only requires its relationship type.
        /// </summary>
        internal PdfFileSpecification AddLinked(PdfAssociatedFileRelationshipType associatedRelationshipType, string fileSpecificationName)
        {
            var file = PdfFileSpecification.Create(fileSpecificationName);

            file.SetAssociatedRelationshipType(associatedRelationshipType);

            this.Add(file);

            return file;
        }

        /// <summary>
        /// The embedded stream starts out empty, with the date set to now and the media type
        /// falling back to application/octet-stream. When a name tree is given, the file is
        /// registered under a key made unique from the requested name.
        /// </summary>
        public PdfFileSpecification AddEmpty(PdfAssociatedFileRelationshipType associatedRelationshipType, string fileSpecificationName, string mediaType = null, PdfEmbeddedFileSpecificationTree embeddedFiles = null)
        {
            var file = PdfFileSpecification.Create(fileSpecificationName);

            var embeddedFile = file.SetEmbeddedFile();

            embeddedFile.ModificationDate = DateTimeOffset.Now;
            embeddedFile.MediaType = mediaType ?? "application/octet-stream";

            if (!(embeddedFiles is null))
            {
                // A unique key is derived from the requested name, and that key is also used as
                // the file's Name, so both stay the same.
                file.Name = embeddedFiles.CreateUniqueKey(fileSpecificationName, false, 0, out var key);

                embeddedFiles.Add(key, file);
            }

            file.SetAssociatedRelationshipType(associatedRelationshipType);

            this.Add(file);

            return file;
        }

        /// <summary>
        /// Embeds the file at filePath. A modification date or media type that CreateEmbedded
        /// already filled in is kept, and only missing values get the defaults, so each check in
        /// VerifyItem passes.
        /// </summary>
        public PdfFileSpecification Add(PdfAssociatedFileRelationshipType associatedRelationshipType, string filePath, string mediaType = null, PdfEmbeddedFileSpecificationTree embeddedFiles = null)
        {
            var file = PdfFileSpecification.CreateEmbedded(filePath, embeddedFiles, true, 0, out var key);

            var embeddedFile = file.EmbeddedFile;

            if (embeddedFile.ModificationDate is null)
            {
                embeddedFile.ModificationDate = DateTimeOffset.Now;
            }

            if (embeddedFile.MediaType is null)
            {
                embeddedFile.MediaType = mediaType ?? "application/octet-stream";
            }

            if (!(embeddedFiles is null))
            {
                // The key comes out of CreateEmbedded. The file is added to the tree only when a
                // tree was passed in.
                embeddedFiles.Add(key, file);
            }

            file.SetAssociatedRelationshipType(associatedRelationshipType);

            this.Add(file);

            return file;
        }
        private protected override PdfFileSpecification ConvertItem(PdfBasicObject value)
        {
            // Reuses the wrapper already attached to the dictionary, or creates one, so repeated
            // reads return the same object.
            return ((PdfDictionary)value).GetOrCreateAttachedObject<PdfFileSpecification>();
        }

        private protected override PdfBasicObject ConvertBackItem(PdfFileSpecification item) => item.Dictionary;

        /// <summary>
        /// Rejects null items and items without a relationship type. For embedded files, it also
        /// rejects items without a modification date or with a null or empty media type. The index
        /// and replace arguments are not consulted.
        /// </summary>
        private protected override void VerifyItem(int index, PdfFileSpecification item, bool replace)
        {
            if (item is null)
                throw new ArgumentNullException(nameof(item));

            if (!item.HasAssociatedRelationship)
                throw new ArgumentException("PdfFileSpecification.AssociatedRelationshipType property of the associated file is not set.", nameof(item));

            var embeddedFile = item.EmbeddedFile;

            if (!(embeddedFile is null))
            {
                if (embeddedFile.ModificationDate is null)
                    throw new ArgumentException("PdfFileSpecification.EmbeddedFile.ModificationDate property of the associated file is not set.", nameof(item));

                if (string.IsNullOrEmpty(embeddedFile.MediaType))
                    throw new ArgumentException("PdfFileSpecification.EmbeddedFile.MediaType property is not set.", nameof(item));
            }
        }
    }
}
