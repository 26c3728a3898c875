using RalsaLin.Pdf.Annotations;
namespace External.Pdf.DigitalSignatures
{
    using External.Pdf;
    using External.Pdf.Annotations;
    using External.Pdf.Fields;
    using External.Rendering;
    using External.Rendering.DocumentObjectModel.Shapes;
    using External.Rendering.Shapes;

    /// <summary>
    /// Represents digital signature settings.
    /// </summary>
    sealed class PdfDigitalSignatureSettings
    {
        /// <summary>
        /// Pages count from 1, and 1 is the default. The setter stores any value without a range
        /// check, so zero or negative numbers pass through unchanged.
        /// </summary>
        int pageNumber = 1;
        External.Rendering.Rectangle fieldRectangle;

        /// <summary>
        /// Keys are held as plain objects, so any key type fits. Nothing in this class compares or
        /// validates them.
        /// </summary>
        object signatureLineKey;

        object signatureKey;

        /// <summary>
        /// The signature line, the signature and its formatted form are independent fields. Setting
        /// one does not update the others.
        /// </summary>
        DrawingObject signatureLine;

        DrawingObject signature;

        FormattedDrawingObject formattedSignature;

        /// <summary>
        /// Location, reason and contact info stay null unless set, and nothing here requires them.
        /// </summary>
        string location;

        string reason;

        string contactInfo;

        /// <summary>
        /// Null until assigned; this class never creates a handler itself.
        /// </summary>
        PdfDigitalSignatureHandler signatureHandler;

        /// <summary>
        /// Also null until assigned; this class does not create or attach the annotation.
        /// </summary>
        PdfAnnotation signatureField;

        /// <summary>
        /// Initializes new instance of the PdfDigitalSignatureSettings class.
        /// </summary>
        public PdfDigitalSignatureSettings()
        {
        }

        #region Properties

        /// <summary>
        /// Gets the number of the page where the signature box is to appear (numbered from 1).
        /// </summary>
        public int PageNumber
        {
            get { return this.pageNumber; }
            set { this.pageNumber = value; }
        }

        /// <summary>
        /// Gets rectangle with location and size of signature box.
        /// </summary>
        public External.Rendering.Rectangle FieldRectangle
        {
            get { return this.fieldRectangle; }
            set { this.fieldRectangle = value; }
        }

        /// <summary>
        /// Gets key of the signature line.
        /// </summary>
        public object SignatureLineKey
        {
            get { return this.signatureLineKey; }
            set { this.signatureLineKey = value; }
        }

        /// <summary>
        /// Gets key of the signature.
        /// </summary>
        public object SignatureKey
        {
            get { return this.signatureKey; }
            set { this.signatureKey = value; }
        }

        /// <summary>
        /// Gets visual representation of the signature line.
        /// </summary>
        public DrawingObject SignatureLine
        {
            get { return this.signatureLine; }
            set { this.signatureLine = value; }
        }

        /// <summary>
        /// Gets visual representation of the signature.
        /// </summary>
        public DrawingObject Signature
        {
            get { return this.signature; }
            set { this.signature = value; }
        }

        /// <summary>
        /// Gets the formatted signature.
        /// </summary>
        public FormattedDrawingObject FormattedSignature
        {
            get { return this.formattedSignature; }
            set { this.formattedSignature = value; }
        }

        /// <summary>
        /// Gets an optional value which could be added into signature.
        /// </summary>
        public string Location
        {
            get { return this.location; }
            set { this.location = value; }
        }

        /// <summary>
        /// Gets an optional value which could be added into signature.
        /// </summary>
        public string Reason
        {
            get { return this.reason; }
            set { this.reason = value; }
        }

        /// <summary>
        /// Gets an optional value which could be added into signature.
        /// </summary>
        public string ContactInfo
        {
            get { return this.contactInfo; }
            set { this.contactInfo = value; }
        }

        /// <summary>
        /// Gets used PdfSignatureHandler for this signature.
        /// </summary>
        public PdfDigitalSignatureHandler SignatureHandler
        {
            get { return this.signatureHandler; }
            set { this.signatureHandler = value; }
        }

        /// <summary>
        /// Gets PdfAnnotation associated with this signature.
        /// </summary>
        public PdfAnnotation SignatureField
        {
            get { return this.signatureField; }
            set { this.signatureField = value; }
        }

        #endregion
    }
}
