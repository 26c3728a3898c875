/*
 * Holds an ETSI signature policy identifier built from an OID, a hash algorithm, a policy hash
 * value and an optional URI qualifier. The public constructors, which take only an OID or an OID
 * and a URI, pass the fixed defaults from the static fields as the algorithm and hash. The
 * internal constructor can instead wrap an existing SignaturePolicyId as it is.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.Etsi;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfSignaturePolicyIdentifier
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly SignaturePolicyId signaturePolicyId;

		#region Static Data

		/// <summary>
		/// Defaults that the public constructors pass when no policy hash is supplied.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfHashAlgorithm unknownHashAlgorithm= PdfHashAlgorithm.SHA1;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly byte[] unknownHashValue= new byte[1];

		#endregion

		#region Construction

		internal PdfSignaturePolicyIdentifier(SignaturePolicyId signaturePolicyId)
		{
			this.signaturePolicyId= signaturePolicyId;
		}

		public PdfSignaturePolicyIdentifier(string oid)
			:this(oid, unknownHashAlgorithm, unknownHashValue)
		{}

		public PdfSignaturePolicyIdentifier(string oid, string uri)
			:this(oid, unknownHashAlgorithm, unknownHashValue, uri)
		{}

		internal PdfSignaturePolicyIdentifier(string oid,
			PdfHashAlgorithm hashAlgorithm, byte[] hashValue)
			:this(oid, hashAlgorithm, hashValue, null)
		{}


		/// <summary>
		/// The default enum value is rejected as the algorithm. The algorithm's name is turned into
		/// an OID through HashAlgorithmOids, and a null uri leaves the identifier with no
		/// qualifiers.
		/// </summary>
		internal PdfSignaturePolicyIdentifier(string oid,
			PdfHashAlgorithm hashAlgorithm, byte[] hashValue, string uri)
		{
			if (oid == null)
				throw new ArgumentNullException("oid");
			if (hashAlgorithm == default(PdfHashAlgorithm))
				throw new ArgumentException("hashAlgorithm");
			if (hashValue == null)
				throw new ArgumentNullException("hashValue");
			signaturePolicyId= new SignaturePolicyId(oid,
				HashAlgorithmOids.All.ToValue(hashAlgorithm.ToString()),
				hashValue,
				uri != null ? new[] { SigPolicyQualifierInfo.CreateUri(uri) } : null);
		}

		#endregion

		#region Properties

		public string Oid
		{
			get { return signaturePolicyId.Id; }
		}

		#endregion 
    }
}
