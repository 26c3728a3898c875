/*
 * Signals a rejected serial key; the message is what the user sees.
 */
using System;

namespace RalsaLin.Office.Licensing
{
    internal class LicenseException : Exception
    {
        internal LicenseException(string message) : base (message)
        {

        }
    }
}
