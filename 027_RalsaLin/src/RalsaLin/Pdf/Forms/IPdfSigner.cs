using System.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
	/// <summary>
	/// This is the contract for a component that signs a document.
	/// </summary>
	internal interface IPdfSigner
	{
		/// <summary>
		/// Specifies the PDF signature object which must contain
		/// an instance of signature algorithm properties etc.
		/// </summary>
		PdfSignature InitializeSignature(PdfSignatureField field);

		/// <summary>
		/// Determines the minimum PDF specification version
		/// that is needed in order to read the current document.
		/// </summary>
		PdfVersion GetPdfVersion(PdfSignatureField field, out PdfName developerExtensionsKey, out int extensionLevel);


		/// <summary>
		/// Computes the signautre.
		/// </summary>
		byte[] ComputeSignature(Stream pdfFileStream);
	}
}
