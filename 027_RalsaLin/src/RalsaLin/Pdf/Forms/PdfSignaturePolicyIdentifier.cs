/*
 * Holds a signature policy identifier as a SignaturePolicyId built from an OID, a hash algorithm,
 * a hash value and an optional URI qualifier. The public constructors take only the OID, or the
 * OID and a URI, and fill in SHA1 with a fixed one-byte hash value. The internal constructors take
 * a real algorithm and hash, or wrap an existing SignaturePolicyId unchanged.
 */
namespace RalsaLin.Pdf.Forms
{
    using System;
    using System.Diagnostics;

    using RalsaLin.Cryptography;
    using RalsaLin.Cryptography.Etsi;
    using RalsaLin.Pdf.Security;

    internal sealed class PdfSignaturePolicyIdentifier
    {
        internal PdfSignaturePolicyIdentifier(SignaturePolicyId signaturePolicyId) => this.signaturePolicyId = signaturePolicyId;
        public PdfSignaturePolicyIdentifier(string oid) : this(oid, unknownHashAlgorithm, unknownHashValue) { }
        public PdfSignaturePolicyIdentifier(string oid, string uri) : this(oid, unknownHashAlgorithm, unknownHashValue, uri) { }
        internal PdfSignaturePolicyIdentifier(string oid, PdfHashAlgorithm hashAlgorithm, byte[] hashValue) : this(oid, hashAlgorithm, hashValue, null) { }
        internal PdfSignaturePolicyIdentifier(string oid, PdfHashAlgorithm hashAlgorithm, byte[] hashValue, string uri)
        {
            if (oid == null)
            {
                throw new ArgumentNullException(nameof(oid));
            }
            // PdfHashAlgorithm.None is refused because the algorithm must map to an OID through
            // its name below.
            if (hashAlgorithm == PdfHashAlgorithm.None)
            {
                throw new ArgumentException(nameof(hashAlgorithm));
            }
            if (hashValue == null)
            {
                throw new ArgumentNullException(nameof(hashValue));
            }
                
            // The algorithm's enum name is looked up in HashAlgorithmOids to get its OID; with a
            // URI a single qualifier is attached, and without one the qualifier list is null.
            this.signaturePolicyId = new SignaturePolicyId(oid, HashAlgorithmOids.All.ToValue(hashAlgorithm.ToString()), hashValue, uri != null ? new[] { SigPolicyQualifierInfo.CreateUri(uri) } : null);
        }
        public string Oid => this.signaturePolicyId.Id;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly SignaturePolicyId signaturePolicyId;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfHashAlgorithm unknownHashAlgorithm = PdfHashAlgorithm.SHA1;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly byte[] unknownHashValue = new byte[1];
    }
}
