namespace RalsaLin.Cryptography.Etsi
{
    /// <summary>
    /// policy info and hash
    /// </summary>
    internal sealed class SignaturePolicyId
    {
        /// <summary>
        /// Signature policy id.
        /// </summary>
        public string Id
        {
            get;
        }
        /// <summary>
        /// Algorithm id of the hash.
        /// </summary>
        public string HashAlgorithmId
        {
            get;
        }
        /// <summary>
        /// The hash.
        /// </summary>
        public byte[] HashValue
        {
            get;
        }
        /// <summary>
        /// Qualifiers of the policy.
        /// </summary>
        public SigPolicyQualifierInfo[] Qualifiers
        {
            get;
        }

        /// <summary>
        /// Initializes new instance of SignaturePolicyId class.
        /// </summary>
        /// <param name="id">Signature policy id.</param>
        /// <param name="hashAlgorithmId">Hash algorithm id.</param>
        /// <param name="hashValue">The hash.</param>
        /// <param name="qualifiers">Qualifiers of the policy.</param>
        public SignaturePolicyId(string id, string hashAlgorithmId, byte[] hashValue, SigPolicyQualifierInfo[] qualifiers)
        {
            Id = id;
            HashAlgorithmId = hashAlgorithmId;
            HashValue = hashValue;
            Qualifiers = qualifiers;
        }
    }

    /// <summary>
    /// policy qualifier info
    /// </summary>
    internal sealed class SigPolicyQualifierInfo
    {
        /// <summary>
        /// The URI qualifier.
        /// </summary>
        public const string UriId = "1.2.840.113549.1.9.16.5.1";

        /// <summary>
        /// The user notice qualifier.
        /// </summary>
        public const string UserNoticeId = "1.2.840.113549.1.9.16.5.2";

        /// <summary>
        /// The document specification qualifier.
        /// </summary>
        public const string DocSpecificationId = "0.4.0.19122.2.1";

        /// <summary>
        /// Signature policy qualifier type object identifier.
        /// </summary>
        public string Id
        {
            get;
        }
        /// <summary>
        /// URI that resolves to the signature policy.
        /// </summary>
        public string Uri
        {
            get; private set;
        }
        /// <summary>
        /// Organization reference associated in the user notice.
        /// </summary>
        public string UserNoticeReferenceOrganization
        {
            get; private set;
        }
        /// <summary>
        /// Numbers of the reference in the user notice.
        /// </summary>
        public int[] UserNoticeReferenceNumbers
        {
            get; private set;
        }
        /// <summary>
        /// Text of the user notice.
        /// </summary>
        public string UserNoticeExplicitText
        {
            get; private set;
        }
        /// <summary>
        /// Identificator of the document specification.
        /// </summary>
        public string DocumentSpecificationId
        {
            get; private set;
        }
        /// <summary>
        /// URI of the document specification.
        /// </summary>
        public string DocumentSpecificationUri
        {
            get; private set;
        }
        /// <summary>
        /// ASN.1 encoded DER of a non-standardised extension.
        /// </summary>
        public byte[] UnknownSigQualifier
        {
            get; private set;
        }

        /// <summary>
        /// Initializes new instance of SigPolicyQualifierInfo class.
        /// </summary>
        /// <param name="id">Signature policy qualifier type object identifier.</param>
        private SigPolicyQualifierInfo(string id)
        {
            Id = id;
        }

        /// <summary>
        /// Create URI qualifier.
        /// </summary>
        /// <param name="uri">URI that resolves to the signature policy.</param>
        /// <returns></returns>
        public static SigPolicyQualifierInfo CreateUri(string uri)
        {
            return new SigPolicyQualifierInfo(UriId)
            {
                Uri = uri
            };
        }

        /// <summary>
        /// Create user notice qualifier.
        /// </summary>
        /// <param name="userNoticeReferenceOrganization">Organization reference associated in the user notice.</param>
        /// <param name="userNoticeReferenceNumbers">Numbers of the reference in the user notice.</param>
        /// <param name="userNoticeExplicitText">Text of the user notice.</param>
        /// <returns></returns>
        public static SigPolicyQualifierInfo CreateUserNotice(string userNoticeReferenceOrganization, int[] userNoticeReferenceNumbers, string userNoticeExplicitText)
        {
            return new SigPolicyQualifierInfo(UserNoticeId)
            {
                UserNoticeReferenceOrganization = userNoticeReferenceOrganization,
                UserNoticeReferenceNumbers = userNoticeReferenceNumbers,
                UserNoticeExplicitText = userNoticeExplicitText
            };
        }

        /// <summary>
        /// Create document specification.
        /// </summary>
        /// <param name="documentSpecificationId">Identificator of the document specification.</param>
        /// <param name="documentSpecificationUri">URI of the document specification.</param>
        /// <returns></returns>
        public static SigPolicyQualifierInfo CreateDocumentSpecification(string documentSpecificationId, string documentSpecificationUri)
        {
            return new SigPolicyQualifierInfo(DocSpecificationId)
            {
                DocumentSpecificationId = documentSpecificationId,
                DocumentSpecificationUri = documentSpecificationUri
            };
        }
        /// <summary>
        /// Create unknown qualifier.
        /// </summary>
        /// <param name="id">Unknown qualifier ID.</param>
        /// <param name="unknownSigQualifier">ASN.1 encoded DER of a non-standardised extension</param>
        /// <returns></returns>
        public static SigPolicyQualifierInfo CreateUnknown(string id, byte[] unknownSigQualifier)
        {
            return new SigPolicyQualifierInfo(id)
            {
                UnknownSigQualifier = unknownSigQualifier
            };
        }
    }
}
