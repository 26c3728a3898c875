/*
 * Passed to handlers while an encrypted document loads, so they can try a password with the
 * document id. The outcome is kept in SetPasswordResult.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Security
{
    internal sealed class PdfLoadingEncryptedEventArgs : EventArgs
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfString DocumentId { get; }


        public PdfEncryption Encryption { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSetPasswordResult SetPasswordResult { get; private set; }


        internal PdfLoadingEncryptedEventArgs(PdfString documentId, PdfEncryption encryption)
        {
            DocumentId = documentId;
            Encryption = encryption;
        }


        /// <summary>
        /// Returns true only for a Correct result. A null password throws only for password-based
        /// encryption; any other encryption records the enum's zero value and returns false.
        /// </summary>
        public bool SetPassword(string password)
        {
            var passwordEncryption = Encryption as PdfPasswordEncryption;
            return (SetPasswordResult = (PdfSetPasswordResult)(passwordEncryption?.SetPassword(password ?? throw new ArgumentNullException(nameof(password)), DocumentId) ?? 0)) == PdfSetPasswordResult.Correct;
        }
    }
}
