/*
 * XAdES constants: the Type URI and Id for a SignedProperties reference, the XAdES namespace, and,
 * for each commitment type, the identifier URI and the description text to write. The lookup holds
 * three entries, so a CommitmentType without an entry makes the indexer throw
 * KeyNotFoundException.
 */
using System.Collections.Generic;
namespace RalsaLin.Cryptography.Xml.Xades
{
    internal static class XadesConstants
    {
        public const string SingedPropertiesReferenceType = "http://uri.etsi.org/01903#SignedProperties";
        public const string SingedPropertiesReferenceId = "idSignedProperties";
        /// <summary>
        /// This is the namespace for v1.3.2 elements, while the commitment identifiers below use
        /// v1.2.2 URIs.
        /// </summary>
        public const string Namespace = "http://uri.etsi.org/01903/v1.3.2#";
        public static readonly IDictionary<CommitmentType, CommitmentTypeXmlProperties> CommitmentTypeProperties = new Dictionary<CommitmentType, CommitmentTypeXmlProperties>
        {
            [CommitmentType.Approved] = new CommitmentTypeXmlProperties("http://uri.etsi.org/01903/v1.2.2#ProofOfApproval", "Approved this document"),
            [CommitmentType.Created] = new CommitmentTypeXmlProperties("http://uri.etsi.org/01903/v1.2.2#ProofOfCreation", "Created this document"),
            [CommitmentType.CreatedAndApproved] = new CommitmentTypeXmlProperties("http://uri.etsi.org/01903/v1.2.2#ProofOfOrigin", "Created and approved this document"),
        };
        /// <summary>
        /// Pairs a commitment identifier URI with its human-readable description.
        /// </summary>
        internal class CommitmentTypeXmlProperties
        {
            public string Identifier { get; }
            public string Description { get; }
            public CommitmentTypeXmlProperties(string identifier, string description)
            {
                Identifier = identifier;
                Description = description;
            }
        }
    }
}
