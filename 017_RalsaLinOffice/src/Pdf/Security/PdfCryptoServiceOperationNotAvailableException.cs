/*
 * Builds the error raised when none of the given crypto services is available. The message lists
 * each service as its quoted name followed by its help link, and HelpLink is copied from the first
 * service.
 */
using System;
using System.Linq;
using RalsaLin.Office.Cryptography;

namespace RalsaLin.Office.Pdf.Security
{
	internal sealed class PdfCryptoServiceOperationNotAvailableException : InvalidOperationException
	{
		/// <summary>
		/// The array must hold at least one service, because element zero is read for HelpLink.
		/// </summary>
		internal PdfCryptoServiceOperationNotAvailableException(CryptoService[] cryptoServices) : base(
			CreateMessage(cryptoServices)) => HelpLink = cryptoServices[0].HelpLink;

		private static string CreateMessage(CryptoService[] cryptoServices)
		{
			var assemblyNames = Messages.Join(cryptoServices
				.Select(cryptoService => $"'{cryptoService.Name}' ({cryptoService.HelpLink})"), ", ", false);

			return
				$"NuGet package assembly {assemblyNames} was not found. This assembly is required for PDF digital signature. Either make sure that .NET runtime is able to locate any of the required assemblies (https://docs.microsoft.com/en-us/dotnet/core/dependency-loading/default-probing) or use PdfSignatureField.Sign(Func<Stream, byte[]>, PdfSignatureFormat, int) method instead if you are signing a PDF file.";
		}
	}
}
