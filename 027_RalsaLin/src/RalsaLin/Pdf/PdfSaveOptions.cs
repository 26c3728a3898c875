/*
 * Holds the settings for saving a PdfDocument and turns them into reader and writer settings for
 * the file I/O layer. Save stores the options on the document, then writes either to a path or to
 * a stream. SetPasswordEncryption picks an encryption level from Version and installs a new
 * password encryption as Encryption. The name and string scratch buffers are created lazily for
 * reader settings, and Clone never carries them over.
 */
using RalsaLin.Binary;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;
using System;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Pdf
{
    sealed class PdfSaveOptions : SaveOptions
    {
        /// <summary>
        /// Scratch buffers passed to the reader settings; they are created by the first
        /// CreateReaderSettings call and reused after that.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ByteArrayRefBuilder? nameBuffer;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ByteArrayRefBuilder? stringBuffer;
        /// <summary>
        /// Stays null until set; CrossReferenceType then reads the enum's default value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfCrossReferenceType? crossReferenceType;
        /// <summary>
        /// Returns one shared instance, so property changes made through Default are seen by every
        /// later use of it.
        /// </summary>
        public static PdfSaveOptions Default => @default;
        public bool CloseInput { get; set; } = true;
        public bool UpdateId { get; set; } = true;

        public bool UpdateProducerInformation { get; set; } = true;

        public bool UpdateDateInformation { get; set; } = true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool CompressChangedObjects { get; } = true;

        public PdfSaveOptions()
        { }

        public PdfCrossReferenceType CrossReferenceType
        {
            get => crossReferenceType.GetValueOrDefault();
            set => crossReferenceType = value;
        }

        public bool CloseOutput { get; set; }

        public PdfVersion? Version { get; set; }

        public PdfEncryption? Encryption { get; set; }

        public PdfPasswordEncryption SetPasswordEncryption()
        {
            // Version null or PDF_1_6 gives AES_128, PDF_1_4 or PDF_1_5 gives RC4_128, a version
            // comparing at or below PDF_1_3 gives RC4_40, and any other version gives AES_256.
            return Version switch
            {
                null or PdfVersion.PDF_1_6 => SetPasswordEncryption(PdfEncryptionLevel.AES_128),
                PdfVersion.PDF_1_4 or PdfVersion.PDF_1_5 => SetPasswordEncryption(PdfEncryptionLevel.RC4_128),
                _ => SetPasswordEncryption(Version <= PdfVersion.PDF_1_3 ? PdfEncryptionLevel.RC4_40 : PdfEncryptionLevel.AES_256),
            };
        }

        /// <summary>
        /// Replaces any previous Encryption with the new object and returns it so the caller can
        /// configure it further.
        /// </summary>
        PdfPasswordEncryption SetPasswordEncryption(PdfEncryptionLevel encryptionLevel)
        {
            PdfPasswordEncryption encryption = new()
            {
                EncryptionLevel = encryptionLevel
            };
            Encryption = encryption;
            return encryption;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool FreeUnreachableObjects { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool FreeUnreachableObjectsIfAllRead { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool UseFreeUnreachableObjects { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool UseFreeCrossReferenceEntries { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool UseUndefinedObjectNumbers { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool DecodeStreams { get; set; }

        internal PdfSaveOptions Clone()
        {
            PdfSaveOptions result = (PdfSaveOptions)MemberwiseClone();
            // MemberwiseClone copies references, so the buffers are cleared to keep the copy from
            // sharing scratch space with the original; CreateReaderSettings recreates them on
            // demand.
            result.nameBuffer = result.stringBuffer = null;
            return result;
        }

        /// <summary>
        /// Every writer setting is fixed except the last, which follows DecodeStreams.
        /// </summary>
        internal PdfFileWriterSettings CreateWriterSettings()
        {
            return new PdfFileWriterSettings(
                PdfCharInfo.Lf,
                7,
                true,
                true,
                false,
                true,
                false,
                false,
                DecodeStreams);
        }

        internal PdfFileReaderSettings CreateReaderSettings()
        {
            // Each buffer is created on first use and stored, so later calls hand the same buffers
            // to the reader.
            return new PdfFileReaderSettings(
                nameBuffer ?? (nameBuffer = new ByteArrayRefBuilder()),
                stringBuffer ?? (stringBuffer = new ByteArrayRefBuilder()),
                true,
                true,
                false,
                false,
                true,
                null);
        }

        internal override void Save(PdfDocument document, Stream? stream, string? path)
        {
            // The options are stored on the document before writing, so the document's save path
            // can read them.
            document.SaveOptions = this;
            // A path takes precedence when both a path and a stream are given; with neither,
            // nothing is written, though the options stay set on the document.
            if (path != null)
            {
                document.SavePdf(path);
                return;
            }
            if (stream != null)
                document.Save(stream);
        }

        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfSaveOptions @default = new PdfSaveOptions();

        #endregion
    }
}
