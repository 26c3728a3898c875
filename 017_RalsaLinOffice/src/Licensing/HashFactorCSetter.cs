/*
 * Runs the signature check callback first, then passes the fixed factor 47 to the setter callback.
 */
using System;

namespace RalsaLin.Office.Licensing
{
    internal static class HashFactorCSetter
    {
        public static void SetHashFactor(Action<int> setter, Action signatureValidator)
        {
            signatureValidator();
            var factor = 47;
            setter(factor);
        }
    }
}
