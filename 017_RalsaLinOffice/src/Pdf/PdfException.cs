/*
 * Abstract base for PDF errors; only derived classes can construct one.
 */
using System;

namespace RalsaLin.Office.Pdf
{
    internal abstract class PdfException : Exception
    {
        private protected PdfException(string message, Exception innerException = null)
            : base(message, innerException)
        {
        }
    }
}
