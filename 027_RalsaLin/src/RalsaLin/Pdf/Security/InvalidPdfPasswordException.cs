namespace RalsaLin.Pdf.Security
{
    /// <summary>
    /// Defines the exception thrown when the password is incorrect.
    /// </summary>
    internal sealed class InvalidPdfPasswordException : PdfException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="InvalidPdfPasswordException" /> class.
        /// </summary>
        /// <param name="message">The message.</param>
        internal InvalidPdfPasswordException(string message)
            : base(message, null) { }
    }
}
