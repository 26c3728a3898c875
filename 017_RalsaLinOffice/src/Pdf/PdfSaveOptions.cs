/*
 * Holds the settings used when a document is written as PDF and turns them into reader and writer
 * settings. Save stores the options on the document and then writes to a path or a stream.
 * Encryption can be set directly or chosen from the target Version by SetPasswordEncryption. Clone
 * gives a copy that does not share the scratch buffers used for reading.
 */
namespace RalsaLin.Office.Pdf
{
    internal sealed class PdfSaveOptions : SaveOptions
    {
        /// <summary>
        /// One shared instance, so changing its properties affects every caller that uses Default.
        /// </summary>
        public static PdfSaveOptions Default
        {
            get
            {
                return PdfSaveOptions.@default;
            }
        }

        public bool CloseInput { get; set; } = true;

        public bool UpdateId { get; set; } = true;

        public bool UpdateProducerInformation { get; set; } = true;

        public bool UpdateDateInformation { get; set; } = true;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool CompressChangedObjects { get; } = true;

        public PdfSaveOptions()
        {
        }

        /// <summary>
        /// Until it is set, the backing field stays null and the getter returns the enum's default
        /// value.
        /// </summary>
        public PdfCrossReferenceType CrossReferenceType
        {
            get
            {
                return this.crossReferenceType.GetValueOrDefault();
            }
            set
            {
                this.crossReferenceType = new System.Nullable<PdfCrossReferenceType>(value);
            }
        }

        public bool CloseOutput { get; set; }

        public System.Nullable<RalsaLin.Office.Pdf.PdfVersion> Version { get; set; }

        public RalsaLin.Office.Pdf.Security.PdfEncryption Encryption { get; set; }

        /// <summary>
        /// Chooses a password encryption level from Version and stores it as Encryption, replacing
        /// any earlier setting. No version or PDF 1.6 gives AES_128, and PDF 1.4 and 1.5 give
        /// RC4_128. Versions up to PDF 1.3 give RC4_40, and any other version gives AES_256.
        /// </summary>
        public RalsaLin.Office.Pdf.Security.PdfPasswordEncryption SetPasswordEncryption()
        {
            System.Nullable<RalsaLin.Office.Pdf.PdfVersion> version = this.Version;
            if (!version.HasValue)
                return this.SetPasswordEncryption(RalsaLin.Office.Pdf.Security.PdfEncryptionLevel.AES_128);

            switch (version.GetValueOrDefault())
            {
                case PdfVersion.PDF_1_6:
                    return this.SetPasswordEncryption(RalsaLin.Office.Pdf.Security.PdfEncryptionLevel.AES_128);
                case PdfVersion.PDF_1_4:
                    return this.SetPasswordEncryption(RalsaLin.Office.Pdf.Security.PdfEncryptionLevel.RC4_128);
                case PdfVersion.PDF_1_5:
                    return this.SetPasswordEncryption(RalsaLin.Office.Pdf.Security.PdfEncryptionLevel.RC4_128);
                // Here the version has a value, so the test comes down to the enum's order
                // compared with PDF_1_3.
                default:
                    {
                        System.Nullable<RalsaLin.Office.Pdf.PdfVersion> version2 = version;
                        RalsaLin.Office.Pdf.PdfVersion pdfVersion = RalsaLin.Office.Pdf.PdfVersion.PDF_1_3;
                        return this.SetPasswordEncryption((version2.GetValueOrDefault() <= pdfVersion & version2 != null) ? RalsaLin.Office.Pdf.Security.PdfEncryptionLevel.RC4_40 : RalsaLin.Office.Pdf.Security.PdfEncryptionLevel.AES_256);
                    }
            }
        }

        private RalsaLin.Office.Pdf.Security.PdfPasswordEncryption SetPasswordEncryption(RalsaLin.Office.Pdf.Security.PdfEncryptionLevel encryptionLevel)
        {
            RalsaLin.Office.Pdf.Security.PdfPasswordEncryption result = new RalsaLin.Office.Pdf.Security.PdfPasswordEncryption
            {
                EncryptionLevel = encryptionLevel
            };
            this.Encryption = result;
            return result;
        }

        /// <summary>
        /// These get-only flags have no initializer and are not assigned in the constructor, so
        /// they stay false; CompressChangedObjects, by contrast, is fixed at true.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool FreeUnreachableObjects { get; }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool FreeUnreachableObjectsIfAllRead { get; }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool UseFreeUnreachableObjects { get; }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool UseFreeCrossReferenceEntries { get; }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool UseUndefinedObjectNumbers { get; }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool DecodeStreams { get; set; }

        /// <summary>
        /// MemberwiseClone would share the lazily built buffers; clearing them lets the copy build
        /// its own on first read.
        /// </summary>
        internal PdfSaveOptions Clone()
        {
            PdfSaveOptions pdfSaveOptions = (PdfSaveOptions)base.MemberwiseClone();
            pdfSaveOptions.nameBuffer = (pdfSaveOptions.stringBuffer = null);
            return pdfSaveOptions;
        }

        internal RalsaLin.Office.Pdf.Objects.IO.Serialization.PdfFileWriterSettings CreateWriterSettings()
        {
            return new RalsaLin.Office.Pdf.Objects.IO.Serialization.PdfFileWriterSettings(RalsaLin.Office.Pdf.Objects.IO.PdfCharInfo.Lf, 7, true, true, false, true, false, false, this.DecodeStreams);
        }

        /// <summary>
        /// Creates the name and string buffers on the first call and reuses them on later calls
        /// through this instance.
        /// </summary>
        internal RalsaLin.Office.Pdf.Objects.IO.Serialization.PdfFileReaderSettings CreateReaderSettings()
        {
            return new RalsaLin.Office.Pdf.Objects.IO.Serialization.PdfFileReaderSettings(this.nameBuffer ?? (this.nameBuffer = new RalsaLin.Office.Binary.ByteArrayRefBuilder()), this.stringBuffer ?? (this.stringBuffer = new RalsaLin.Office.Binary.ByteArrayRefBuilder()), true, true, false, false, true, null);
        }

        /// <summary>
        /// A non-null path wins over the stream. When both are null nothing is written, but the
        /// options are still assigned to the document.
        /// </summary>
        internal override void Save(PdfDocument document, System.IO.Stream stream, string path)
        {
            document.SaveOptions = this;

            if (path != null)
                document.SavePdf(path);
            else if (stream != null)
                document.Save(stream);
        }

        /// <summary>
        /// Scratch buffers for reading, created lazily by CreateReaderSettings and dropped by
        /// Clone.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal RalsaLin.Office.Binary.ByteArrayRefBuilder nameBuffer;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal RalsaLin.Office.Binary.ByteArrayRefBuilder stringBuffer;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal System.Nullable<PdfCrossReferenceType> crossReferenceType;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfSaveOptions @default = new PdfSaveOptions();
    }
}
