/*
 * Builds the error raised when none of the given crypto services is available, naming every
 * service with its help link in the message and copying the first service's help link to HelpLink.
 */
using System;
using System.Linq;
using RalsaLin.Cryptography;

namespace RalsaLin.Pdf.Security
{
    internal sealed class PdfCryptoServiceOperationNotAvailableException : InvalidOperationException
    {
        internal PdfCryptoServiceOperationNotAvailableException(CryptoService[] cryptoServices)
            : base(CreateMessage(cryptoServices))
        {
            // The array must hold at least one service; an empty array fails with an index error
            // here, after the message is built.
            HelpLink = cryptoServices[0].HelpLink;
        }

        private static string CreateMessage(CryptoService[] cryptoServices)
        {
            var libraries = Messages.Join(cryptoServices.Select(cryptoService => $"'{cryptoService.Name}' ({cryptoService.HelpLink})"), ", ", false);
            return $"NuGet package assembly {libraries} was not found. This assembly is required for PDF digital signature. Either make sure that .NET runtime is able to locate any of the required assemblies (https://docs.microsoft.com/en-us/dotnet/core/dependency-loading/default-probing) or use PdfSignatureField.Sign(Func<Stream, byte[]>, PdfSignatureFormat, int) method instead if you are signing a PDF file.";
        }
    }
}
