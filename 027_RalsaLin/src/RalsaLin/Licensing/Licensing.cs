/*
 * Runs the caller's signature check first, so a validator that throws stops the fixed hash factor
 * from reaching the setter; also declares the exception type for licensing errors.
 */
using System;

namespace RalsaLin.Licensing
{
    internal static class HashFactorCSetter
    {
        public static void SetHashFactor(Action<int> setter, Action signatureValidator)
        {
            signatureValidator();

            int HashFactor = 47;
            setter(HashFactor);
        }
    }

    internal class LicenseException : Exception
    {
        internal LicenseException(string message)
            : base(message)
        {
        }
    }
}
