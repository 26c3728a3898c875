/*
 * Builds a PDF signature dictionary whose ByteRange and Contents entries start as fixed-width
 * placeholders. Construction sets Type and Filter, sets SubFilter when a handler is given, and
 * then adds a bracketed run of spaces for ByteRange and a zero-filled hex string for Contents.
 * When the dictionary is serialized, WriteDictionaryElement writes these two placeholders and
 * hands the handler their writer positions and lengths. SetSignatureValue later stores the
 * hex-encoded signature under Contents.
 */
namespace External.Pdf.DigitalSignatures
{
    using System;
    using System.Diagnostics;
    using External.Pdf;
    using External.Pdf.IO;
    using External.Rendering;

    /// <summary>
    /// Represents digital signature dictionary.
    /// </summary>
    sealed partial class PdfDigitalSignatureDictionary : PdfDictionary
    {
        /// <summary>
        /// Receives the placeholder positions and lengths during writing and supplies SubFilter;
        /// the constructor taking an existing dictionary leaves it null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly PdfDigitalSignatureHandler signatureHandler;

        /// <summary>
        /// Initializes new instance of the PdfDigitalSignatureDictionary class.
        /// </summary>
        internal PdfDigitalSignatureDictionary(PdfDocument document, PdfDigitalSignatureHandler signatureHandler)
            : base(document)
        {
            this.signatureHandler = signatureHandler;
            // Must follow the assignment above, because Initialize reads the handler to choose
            // SubFilter.
            this.Initialize();
        }

        /// <summary>
        /// Initializes new instance of the PdfDigitalSignatureDictionary class from existing dictionary.
        /// </summary>
        internal PdfDigitalSignatureDictionary(PdfDictionary dict)
            : base(dict)
        {
            // No handler is assigned on this path, so Initialize sets no SubFilter.
            this.Initialize();
        }

        /// <summary>
        /// Initializes fields.
        /// </summary>
        void Initialize()
        {
            // Type and Filter are set to the same constants on both construction paths.
            this.Elements.SetName(PdfDigitalSignatureDictionary.Keys.Type, PdfDigitalSignatureConstants.Type);
            this.Elements.SetName(PdfDigitalSignatureDictionary.Keys.Filter, PdfDigitalSignatureConstants.AdobeFilter);
            if (this.signatureHandler != null)
            {
                this.Elements.SetName(PdfDigitalSignatureDictionary.Keys.SubFilter, this.signatureHandler.GetSupportedSubFilter());
            }

            // Setting zero size buffers for ByteRange and Content fields - for future replacing.
            PdfLiteral byteRangeArray = new PdfLiteral("[" + new string(' ', PdfDigitalSignatureConstants.ByteRangeSize) + "]");
            // The brackets hold ByteRangeSize spaces, which reserve fixed room for the range
            // numbers.
            this.Elements.Add(PdfDigitalSignatureDictionary.Keys.ByteRange, byteRangeArray);
            // Each reserved signature byte takes two hex digits, so ReservedSignatureSize 8192
            // gives 16384 zeros inside the angle brackets.
            PdfLiteral contentsString = new PdfLiteral("<" + new string('0', PdfDigitalSignatureConstants.ReservedSignatureSize * 2) + ">");
            this.Elements.Add(PdfDigitalSignatureDictionary.Keys.Contents, contentsString);
        }

        /// <summary>
        /// Gets or sets the name of the signer.
        /// </summary>
        public string Name
        {
            get { return this.Elements.GetString(PdfDigitalSignatureDictionary.Keys.Name); }
            set { this.Elements.SetString(PdfDigitalSignatureDictionary.Keys.Name, value); }
        }

        /// <summary>
        /// Gets or sets the signing time.
        /// </summary>
        public DateTime TimeOfSigning
        {
            get { return this.Elements.GetDateTime(PdfDigitalSignatureDictionary.Keys.M); }
            set { this.Elements.SetDateTime(PdfDigitalSignatureDictionary.Keys.M, value); }
        }

        /// <summary>
        /// Gets or sets the signing location.
        /// </summary>
        public string Location
        {
            get { return this.Elements.GetString(PdfDigitalSignatureDictionary.Keys.Location); }
            set { this.Elements.SetString(PdfDigitalSignatureDictionary.Keys.Location, value); }
        }

        /// <summary>
        /// Gets or sets the signing reason.
        /// </summary>
        public string Reason
        {
            get { return this.Elements.GetString(PdfDigitalSignatureDictionary.Keys.Reason); }
            set { this.Elements.SetString(PdfDigitalSignatureDictionary.Keys.Reason, value); }
        }

        /// <summary>
        /// Gets or sets the signing contact info.
        /// </summary>
        public string ContactInfo
        {
            get { return this.Elements.GetString(PdfDigitalSignatureDictionary.Keys.ContactInfo); }
            set { this.Elements.SetString(PdfDigitalSignatureDictionary.Keys.ContactInfo, value); }
        }

        /// <inheritdoc/>
        internal override void WriteDictionaryElement(PdfWriter writer, PdfName key)
        {
            // The value is encoded first so the replacement can be measured against its written
            // width.
            byte[] value = this.Elements[key].EncodeToPdf();
            string strValue = PdfWriter.RawEncoding.GetString(value, 0, value.Length);
            switch (key.Value)
            {
                case PdfDigitalSignatureDictionary.Keys.ByteRange:
                    // First replacing ByteRange field.
                    int byteRangeSpace = strValue.Length - 2;
                    string byteRangeString = new string(' ', byteRangeSpace);
                    string replacementByteRange = string.Concat("[", byteRangeString, "]");
                    // Recorded before the key is written, so the offset is taken from the writer
                    // position at the start of this entry.
                    this.signatureHandler.SignatureRangeStartPosition = writer.Position + 1;
                    this.signatureHandler.SignatureRangeLength = replacementByteRange.Length;
                    value = PdfWriter.RawEncoding.GetBytes(replacementByteRange);
                    break;
                case PdfDigitalSignatureDictionary.Keys.Contents:
                    // Second replacing Contents field.
                    int contentSpace = strValue.Length - PdfDigitalSignatureConstants.ReservedSignatureSize * 2 - 2;
                    string contentsString = new string('0', contentSpace);
                    // Zero bytes converted to hex fill the reserved digits, and the extra zeros
                    // pad the literal back to its encoded width.
                    string replacementContent = string.Concat("<", Utils.ConvertByteArrayToHexString(new byte[PdfDigitalSignatureConstants.ReservedSignatureSize]), contentsString, ">");
                    // For position P and a replacement of 16386 characters, the start is P + 16386
                    // − 16384 − 1 = P + 1.
                    this.signatureHandler.SignatureValueStartPosition = writer.Position + replacementContent.Length - PdfDigitalSignatureConstants.ReservedSignatureSize * 2 - 1;
                    // This length is measured in hex characters; the handler's Sign halves it to
                    // get the byte capacity and rejects longer signatures.
                    this.signatureHandler.SignatureValueLength = PdfDigitalSignatureConstants.ReservedSignatureSize * 2;
                    value = PdfWriter.RawEncoding.GetBytes(replacementContent);
                    break;
                default:
                    break;
            }

            // Every key, patched or not, is written as its name, its value bytes and an end of
            // line.
            writer.WriteName(key);
            writer.Write(value);
            writer.WriteEndOfLine();
        }

        /// <summary>
        /// Sets the signature value.
        /// </summary>
        public void SetSignatureValue(byte[] encodedValue)
        {
            // The hex text replaces the placeholder literal under Contents as a string entry.
            string stringValue = Utils.ConvertByteArrayToHexString(encodedValue);
            this.Elements.SetString(PdfDigitalSignatureDictionary.Keys.Contents, stringValue);
        }

        /// <summary>
        /// Predefined keys of this dictionary.
        /// </summary>
#pragma warning disable 1591
        internal partial class Keys : KeysBase
        {
            /// <summary>
            /// Exposes the static metadata field declared below.
            /// </summary>
            internal static DictionaryMeta Meta
            {
                get
                {
                    return PdfDigitalSignatureDictionary.Keys.meta;
                }
            }
            static DictionaryMeta meta;
        }
#pragma warning restore 1591
    }
}
