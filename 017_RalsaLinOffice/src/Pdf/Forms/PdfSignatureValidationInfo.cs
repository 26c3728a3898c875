/*
 * Holds the certificates, CRLs and OCSP responses gathered for signature validation. The
 * constructor normalises each sequence through CreateList, so each property is non-null and cannot
 * be changed through the returned list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfSignatureValidationInfo
	{
		public IList<PdfCertificate> Certificates { get; }
		public IList<PdfCertificateRevocationList> CertificateRevocationLists { get; }
		public IList<PdfOnlineCertificateStatusProtocolResponse> OnlineCertificateStatusProtocolResponses { get; }
		
		public PdfSignatureValidationInfo(IEnumerable<PdfCertificate> certificates,
			IEnumerable<PdfCertificateRevocationList> certificateRevocationLists,
			IEnumerable<PdfOnlineCertificateStatusProtocolResponse> onlineCertificateStatusProtocolResponses)
		{
			Certificates= CreateList(certificates, "certificates");
			CertificateRevocationLists= CreateList(certificateRevocationLists, "certificateRevocationLists");
			OnlineCertificateStatusProtocolResponses= CreateList(onlineCertificateStatusProtocolResponses, "onlineCertificateStatusProtocolResponses");
		}

		public override string ToString()
		{
			// For example, two certificates, no CRLs and one response give "Certificates: 2, CRLs:
			// 0, OCSP responses: 1".
			return string.Format(null, "Certificates: {0}, CRLs: {1}, OCSP responses: {2}",
				Certificates.Count, CertificateRevocationLists.Count, OnlineCertificateStatusProtocolResponses.Count);
		}

		/// <summary>
		/// A null sequence gives the shared empty collection. Any null item throws
		/// ArgumentNullException under the caller's parameter name. Otherwise the items are copied
		/// into an array, wrapped read-only, with an empty result replaced by the shared empty
		/// collection. The sequence is enumerated twice, once by Any and once by ToArray.
		/// </summary>
		private static IList<T> CreateList<T>(IEnumerable<T> sequence, string paramName)
		{
			if (sequence == null)
				return Empty<T>.Collection;
			if (sequence.Any(item => ((object)item) == null))
				throw new ArgumentNullException(paramName);
			var array= sequence.ToArray();
			return array.Length != 0
				? Array.AsReadOnly(array)
				: Empty<T>.Collection;
		}
	}
}
