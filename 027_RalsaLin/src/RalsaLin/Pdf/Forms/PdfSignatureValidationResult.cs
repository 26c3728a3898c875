/*
 * Represents the outcome of a signature check as one of two shared instances, Valid and Invalid;
 * the private constructor allows no others, so results can be compared by reference.
 */
namespace RalsaLin.Pdf.Forms
{
    using System.Diagnostics;

    internal sealed class PdfSignatureValidationResult
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfSignatureValidationResult Invalid = new PdfSignatureValidationResult(false);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfSignatureValidationResult Valid = new PdfSignatureValidationResult(true);
        public bool IsValid { get; }
        private PdfSignatureValidationResult(bool isValid) => this.IsValid = isValid;
        public override string ToString() => $"IsValid: {this.IsValid}";
    }
}
