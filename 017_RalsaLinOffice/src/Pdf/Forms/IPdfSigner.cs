/*
 * Describes a signer that creates the signature object for a field, reports the PDF version and
 * the developer extension the field requires, and computes signature bytes from a file stream.
 */
using System.IO;
using JetBrains.Annotations;
using RalsaLin.Office.Pdf.Objects;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	internal interface IPdfSigner
	{
		PdfSignature InitializeSignature( [ NotNull ] PdfSignatureField field );

		PdfVersion GetPdfVersion( [ NotNull ] PdfSignatureField field,
			out PdfName? developerExtensionsKey,
			out int extensionLevel );

		byte[] ComputeSignature( [ NotNull ] Stream pdfFileStream );
	}
}

#pragma warning restore
