/*
 * Exception raised by the barcode code when it cannot continue.
 */
using System;

namespace External.BarCodes
{
    class BarcodeException : Exception
    {
        public BarcodeException(string message) : base(message)
        {
        }
    }
}
