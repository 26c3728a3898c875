/*
 * One Manifest reference: a target URI, a digest value written verbatim and its DigestMethod URI,
 * which defaults to SHA-256. Transforms starts empty, and no Transforms element is written until
 * it is filled.
 */
using System.Collections.Generic;
namespace RalsaLin.Cryptography.Xml
{
    internal class Reference
    {
        public string Uri { get; }
        public string DigestValue { get; }
        public string DigestMethod { get; }
        public IList<Transform> Transforms { get; } = new List<Transform>();
        public Reference(string uri, string digestValue, string digestMethod = DigestMethods.SHA256)
        {
            Uri = uri;
            DigestValue = digestValue;
            DigestMethod = digestMethod;
        }
    }
}
