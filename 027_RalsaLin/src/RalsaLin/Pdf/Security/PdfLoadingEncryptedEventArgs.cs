using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security {
  /// <summary>
  /// Provides data for the <see cref="PdfPasswordEncryption.LoadingEncrypted"/> event.
  /// </summary>
  internal sealed class PdfLoadingEncryptedEventArgs : EventArgs {

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfString DocumentId { get; }
    /// <summary>
    /// Gets the <see cref="PdfEncryption"/> instance, whose password is being set.
    /// </summary>
    /// <value>The <see cref="PdfEncryption"/> instance, whose password is being set.</value>
    public PdfEncryption Encryption { get; }
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfSetPasswordResult SetPasswordResult { get; private set; }


    internal PdfLoadingEncryptedEventArgs(PdfString documentId, PdfEncryption encryption) {

      DocumentId = documentId;
      Encryption = encryption;
    }
    /// <summary>
    /// Sets the password.
    /// </summary>
    /// <param name="password">The password.</param>
    /// <returns><see langword="true"/> if the right password is specified (for either the
    /// user or the owner); otherwise, <see langword="false"/>.
    /// </returns>
    /// <exception cref="ArgumentNullException"><paramref name="password"/> is <see langword="null"/>.</exception>
    public bool SetPassword(string password) {

      var encryptionCore = Encryption as PdfPasswordEncryption;
      // Any encryption that is not password based leaves the result as None, so the method returns
      // false; the null check on password runs only when there is password encryption.
      SetPasswordResult = encryptionCore?.SetPassword(password ?? throw new ArgumentNullException(nameof(password)), DocumentId) ?? PdfSetPasswordResult.None;
      // Only Correct counts as success, for either the user or the owner password; the detailed
      // result stays in SetPasswordResult for the loader to read.
      return SetPasswordResult == PdfSetPasswordResult.Correct;
    }
  }
}
