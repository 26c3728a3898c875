/*
 * Pairs the cryptographic settings for a signature with the extra signature objects to include, so
 * callers pass both as one value. The sequence is stored as given, without copying.
 */
using System.Collections.Generic;
namespace RalsaLin.Cryptography.Xml
{
    internal class XmlSignatureProperties
    {
        public CryptographyProperties CryptographyProperties { get; }
        public IEnumerable<ISignatureObject> AdditionalSignatureObjects { get; }
        public XmlSignatureProperties(
            CryptographyProperties cryptographyProperties,
            IEnumerable<ISignatureObject> additionalSignatureObjects)
        {
            this.CryptographyProperties = cryptographyProperties;
            this.AdditionalSignatureObjects = additionalSignatureObjects;
        }
    }
}
