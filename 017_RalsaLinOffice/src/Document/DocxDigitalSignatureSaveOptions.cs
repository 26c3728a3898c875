namespace RalsaLin.Office.Document
{
    using System.Collections.Generic;
    using System.Linq;
    using RalsaLin.Office.Cryptography;
    using RalsaLin.Office.Cryptography.Xml;
    using RalsaLin.Office.Cryptography.Xml.Xades;
    using RalsaLin.Office.Document.Security;
    using RalsaLin.Office.Packaging.Cryptography;

    /// <summary>
    /// Represents options used for saving a DOCX document with a digital signature.
    /// </summary>
    public class DocxDigitalSignatureSaveOptions : DigitalSignatureSaveOptions
    {
        /// <summary>
        /// Gets or sets is the document an advanced electronic signature compliant with the XAdES-BES standard.
        /// </summary>
        public bool IsAdvancedElectronicSignature { get; set; } = true;

        /// <summary>
        /// Gets or sets the commitment type related to the XAdES-BES signature.
        /// </summary>
        public RalsaLin.Office.Document.Security.DigitalSignatureCommitmentType CommitmentType { get; set; }

        /// <summary>
        /// Gets or sets the claimed role at the time of signing.
        /// </summary>
        public string SignerRole { get; set; }

        /// <summary>
        /// Gets or sets the address of the signer. 
        /// </summary>
        public string Address { get; set; }

        /// <summary>
        /// Gets or sets the second address line of the signer.
        /// </summary>
        public string Address2 { get; set; }

        /// <summary>
        /// Gets or sets the address city of the signer. 
        /// </summary>
        public string City { get; set; }

        /// <summary>
        /// Gets or sets the address state or province of the signer. 
        /// </summary>
        public string State { get; set; }

        /// <summary>
        /// Gets or sets the postal code of the signer. 
        /// </summary>
        public string PostalCode { get; set; }

        /// <summary>
        /// Gets or sets the country code of the signer. 
        /// </summary>
        public string Country { get; set; }

        /// <summary>
        /// Gets the certificates included in the advanced electronic signature.
        /// </summary>
        public IList<RalsaLin.Office.Document.Security.Certificate> Certificates { get; } = new List<Security.Certificate>();

        /// <summary>
        /// Initializes a new instance of the <see cref="DocxDigitalSignatureSaveOptions"/> class.
        /// </summary>
        public DocxDigitalSignatureSaveOptions()
        {
        }

        internal XmlSignatureProperties XmlSignatureProperties
        {
            get
            {
                // Digests in the signature always use SHA-512 here.
                var digestMethod = "SHA512"; 

                // The signing time is taken in UTC at each read, so every read builds new
                // properties with a new timestamp.
                var cryptographyProperties = new CryptographyProperties(this,
                    DigitalSignatureSaveOptions.DocumentCryptoService.Default,
                    digestMethod,
                    null,
                    System.DateTime.UtcNow);

                var signatureObjects = this.GetSignatureObjects(cryptographyProperties);

                return new XmlSignatureProperties(cryptographyProperties, signatureObjects);
            }
        }

        private IEnumerable<ISignatureObject> GetSignatureObjects(CryptographyProperties cryptographyProperties)
        {
            // The Office object is always emitted; a null Reason becomes an empty string.
            yield return new IdOfficeObject(this.Reason ?? "", null, null, this.Address, this.Address2);

            // The XAdES object is added only for advanced signatures; the commitment type is cast
            // between two enums, so their values must match.
            if (this.IsAdvancedElectronicSignature)
            {
                yield return new XadesSignatureObject(cryptographyProperties, this.Reason,
                    this.City, this.State, this.PostalCode, this.Country, this.SignerRole, (RalsaLin.Office.Cryptography.Xml.Xades.CommitmentType)this.CommitmentType,
                    this.Certificates.Select(cert => (IDigitalId)cert).ToList());
            }
        }
    }
}
