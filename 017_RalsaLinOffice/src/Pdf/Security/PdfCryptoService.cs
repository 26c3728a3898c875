/*
 * Composes the default crypto services for PDF work and maps digest algorithm OIDs to
 * PdfHashAlgorithm values. When no composed service can carry out an operation, it raises a
 * PDF-specific exception instead.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Cryptography;

namespace RalsaLin.Office.Pdf.Security
{
	internal sealed class PdfCryptoService : CryptoService.CompositeCryptoService
	{
		/// <summary>
		/// The ordinal comparer matches an OID only on the exact string.
		/// </summary>
		private static readonly Dictionary<string, PdfHashAlgorithm> hashAlgorithms =
			new Dictionary<string, PdfHashAlgorithm>(StringComparer.Ordinal)
			{
				{"1.2.840.113549.2.5", PdfHashAlgorithm.MD5},
				{"1.3.14.3.2.26", PdfHashAlgorithm.SHA1},
				{"1.3.36.3.2.1", PdfHashAlgorithm.RIPEMD160},
				{"2.16.840.1.101.3.4.2.1", PdfHashAlgorithm.SHA256},
				{"2.16.840.1.101.3.4.2.2", PdfHashAlgorithm.SHA384},
				{"2.16.840.1.101.3.4.2.3", PdfHashAlgorithm.SHA512}
			};

		public static readonly CryptoService Default = new PdfCryptoService(DefaultInstances);

		internal PdfCryptoService(CryptoService[] cryptoServices) : base(cryptoServices)
		{
		}

		protected override Exception CreateOperationNotAvailableException(CryptoService[] cryptoServices)
		{
			return new PdfCryptoServiceOperationNotAvailableException(cryptoServices);
		}

		public static PdfHashAlgorithm ToHashAlgorithm(string oid)
		{
			// A null OID, or one missing from the table, gives Unknown instead of throwing.
			return oid != null && hashAlgorithms.TryGetValue(oid, out var algorithm)
				? algorithm
				: PdfHashAlgorithm.Unknown;
		}
	}
}
