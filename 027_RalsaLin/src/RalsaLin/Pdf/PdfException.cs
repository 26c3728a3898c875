/*
 * Abstract base for library exceptions that passes on a message and an optional inner exception.
 */
using System;

namespace RalsaLin.Pdf {
    internal abstract class PdfException : Exception {
        private protected PdfException(string message, Exception innerException = null) : base(message, innerException) {
        }
    }
}
