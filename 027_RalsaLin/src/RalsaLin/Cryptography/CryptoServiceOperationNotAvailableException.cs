/*
 * A CryptographicException for an operation that could not be run, keeping the CryptoService
 * values given to its constructor in CryptoServices.
 */
using System.Security.Cryptography;
namespace RalsaLin.Cryptography
{
    internal sealed class CryptoServiceOperationNotAvailableException : CryptographicException
    {
        public CryptoService[] CryptoServices
        {
            get;
        }
        internal CryptoServiceOperationNotAvailableException(params CryptoService[] cryptoServices)
        {
            CryptoServices = cryptoServices;
        }
    }
}
