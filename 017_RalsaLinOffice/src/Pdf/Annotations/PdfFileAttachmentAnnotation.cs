/*
 * Models a markup annotation whose FS entry points to an attached file, either as a file
 * specification dictionary or as a plain path string, plus an optional Name entry that picks the
 * icon. Create builds an empty dictionary and stamps the type and bounds. The static constructor
 * registers a factory so that existing dictionaries are wrapped as this class. The appearance
 * object is created lazily and shares the annotation's dictionary. Cloning copies the description,
 * the file and the icon after the base members.
 */
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Pdf.Annotations
{
    internal sealed class PdfFileAttachmentAnnotation : PdfMarkupAnnotation
    {
        /// <summary>
        /// FS is marked required and may hold either a file specification dictionary or a plain
        /// string; File reads the first form and FilePath the second.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FSEntryInfo
            = new PdfDictionaryEntryInfo("FS",
                PdfValueTypes.Dictionary | PdfValueTypes.String, 414,
                PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo
            = new PdfDictionaryEntryInfo("Name",
                PdfValueTypes.Name, 414,
                PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Created on first use of Appearance and kept for the life of this wrapper.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFileAttachmentAppearance? appearance;

        /// <summary>
        /// Builds a fresh dictionary, then Initialize writes the annotation type and the given
        /// bounds into it.
        /// </summary>
        internal static PdfFileAttachmentAnnotation Create(PdfRectangle bounds)
        {
            PdfFileAttachmentAnnotation result = new PdfFileAttachmentAnnotation(PdfDictionary.Create());
            result.Initialize(bounds);
            return result;
        }

        static PdfFileAttachmentAnnotation()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfFileAttachmentAnnotation>(Create));

            static PdfFileAttachmentAnnotation Create(PdfDictionary dictionary) => new PdfFileAttachmentAnnotation(dictionary);
        }

        private PdfFileAttachmentAnnotation(PdfDictionary dictionary) : base(dictionary)
        {
        }

        private protected override void Initialize(PdfRectangle bounds)
        {
            SetAnnotationType(PdfAnnotationType.FileAttachment);
            InitializeBounds(bounds);
        }

        public override PdfAnnotationType AnnotationType => PdfAnnotationType.FileAttachment;

        public PdfFileAttachmentAppearance Appearance => this.appearance ??= new PdfFileAttachmentAppearance(this);

        private protected override PdfAppearance AppearanceCore => Appearance;

        public string? Description
        {
            get => Contents;
            set => Contents = value;
        }

        public PdfFileSpecification? File
        {
            // Yields null when FS is missing or holds a string rather than a dictionary; use
            // FilePath for the string form.
            get => dictionary[FSEntryInfo] is PdfDictionary fileDictionary ? fileDictionary.GetOrCreateAttachedObject<PdfFileSpecification>() : null;
            [param: DisallowNull]
            internal set => dictionary[FSEntryInfo] = value.Dictionary.AsSettable(false);
        }

        public PdfFileSpecification SetFile(string fileSpecificationName)
        {
            var result = PdfFileSpecification.Create(fileSpecificationName);
            this.File = result;
            return result;
        }

        public string? FilePath
        {
            get => PdfFileSpecification.GetFileSpecificationString(dictionary[FSEntryInfo]);
            // Writes FS as a string, replacing any file specification dictionary; null or empty
            // input throws ArgumentNullException.
            set => dictionary[FSEntryInfo] = value is { Length: > 0 } ? PdfString.Create(value) : throw new ArgumentNullException(nameof(value), "Argument cannot be null or empty.");
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFileAttachmentIcon Name
        {
            // A missing Name, or one GetEnum maps to null, reads as Attachment. Setting Attachment
            // removes the entry, so the default is never written.
            get => PdfEnum.GetEnum<PdfFileAttachmentIcon>(dictionary.GetValue<PdfName>(NameEntryInfo)) ?? PdfFileAttachmentIcon.Attachment;
            set => dictionary[NameEntryInfo] = value != PdfFileAttachmentIcon.Attachment ? PdfEnum.GetName(value) : null;
        }

        internal override PdfAnnotation CreateClone(PdfRectangle bounds) => Create(bounds);

        internal override void CloneMembers(PdfAnnotation source)
        {
            base.CloneMembers(source);
            CloneMembers((PdfFileAttachmentAnnotation)source);
        }

        /// <summary>
        /// A file specification dictionary takes precedence over a path string and goes through
        /// GetOrClone with this annotation's Document. The Name entry is copied as the raw value.
        /// </summary>
        private void CloneMembers(PdfFileAttachmentAnnotation source)
        {
            this.Description = source.Description;
            if (source.File is { } file)
                this.File = file.GetOrClone(this.Document);
            else if (source.FilePath is { Length: > 0 } path)
                this.FilePath = path;
            this.dictionary[NameEntryInfo] = source.dictionary[NameEntryInfo];
        }
    }
}
