/*
 * Adapts a caller's function into a `PdfSigner`. The function receives a stream and returns
 * signature bytes; the format and estimated contents length given at construction are reported
 * unchanged.
 */
using System;
using System.Collections.Concurrent;
using System.IO;
using System.Security;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.Pkcs;
using RalsaLin.Office.Cryptography.X509Certificates;
using RalsaLin.Office.Net.Ocsp;
using RalsaLin.Office.Net.Pki;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfExternalSigner : PdfSigner
	{
		private readonly Func<Stream, byte[]> signer;
		private readonly int estimatedSignatureContentsLength;

		public PdfExternalSigner(Func<Stream, byte[]> signer, PdfSignatureFormat signatureFormat, int estimatedSignatureContentsLength)
		{
			// A null delegate is rejected here, so `ComputeSignature` never calls a null function.
			this.signer = signer ?? throw new ArgumentNullException(nameof(signer));
			SignatureFormat = signatureFormat;
			this.estimatedSignatureContentsLength = estimatedSignatureContentsLength;
		}

		public override int EstimatedSignatureContentsLength
		{
			get
			{
				return estimatedSignatureContentsLength;
			}
		}

		/// <summary>
		/// The stream goes straight to the delegate, and its bytes come back with no check against
		/// the estimated length.
		/// </summary>
		public override byte[] ComputeSignature(Stream pdfFileStream)
		{
			return signer(pdfFileStream);
		}
	}
}
