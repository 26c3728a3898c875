using System;
using System.Diagnostics;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf
{
    /// <summary>
    /// Represents options for loading PDF files and streams of existing PDF documents.
    /// </summary>
    /// <seealso cref="PdfDocument.Load(string)"/>
    /// <seealso cref="PdfDocument.Load(string, PdfLoadOptions?)"/>
    /// <seealso cref="PdfDocument.Load(System.IO.Stream)"/>
    /// <seealso cref="PdfDocument.Load(System.IO.Stream, string?)"/>
    /// <seealso cref="PdfDocument.Load(System.IO.Stream, PdfLoadOptions?)"/>
    sealed class PdfLoadOptions
    {
        /// <summary>
        /// Gets the default options for loading an existing PDF document.
        /// </summary>
        public static PdfLoadOptions Default { get; } = new PdfLoadOptions();

        /// <summary>
        /// Gets or sets a value indicating whether to load the PDF document in a <b>read-only</b> mode.
        /// </summary>
        /// <remarks>The default value is <c>false</c>, which indicates that the document can be edited, low-level PDF data can be modified, and the document can be saved back.</remarks>
        public bool ReadOnly { get; set; }

        /// <summary>
        /// Gets or sets a string which is encoded as UTF-8 as password, or an empty string if no password is supplied.
        /// This value is used only if the PDF file is encrypted with a standard encryption handler and the <see cref="Password"/> has not been set via an event handler of the
        /// <see cref="LoadingEncrypted"/> event.
        /// The default value is <see cref="string.Empty"/>.
        /// </summary>
        /// <remarks><note type="important">If the document contains both <b>User</b> and <b>Owner</b> passwords, the <b>Owner</b> password takes precedence if applicable.</note></remarks>
        /// <exception cref="ArgumentNullException"><paramref name="value"/> is <c>null</c>.</exception>
        /// <exception cref="InvalidPdfPasswordException">PDF document is encrypted with standard encryption handler and revision 4 and the specified <paramref name="value"/> cannot be encoded as password-based string.</exception>
        /// <seealso cref="LoadingEncrypted"/>
        /// <seealso cref="PdfLoadingEncryptedEventArgs.SetPassword(string?, PdfString)"/>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string Password
        {
            // Never null; the field starts as an empty string, meaning no password was supplied.
            get => this.password;
            // A null value is rejected so the standard handler always receives a string, with
            // empty standing for no password.
            set => this.password = value ?? throw new ArgumentNullException(nameof(value));
        }

        /// <summary>
        /// Gets or sets a value indicating whether to validate the <b>Document Open</b> <b>User Password</b> (pass “<b>user</b>”) or the <b>Document Open</b> <b>Owner Password</b> (pass “<b>owner</b>”) for an <see cref="PdfEncryptionRevisions.Standard">Standard</see> encryption handler of
        /// the document being loaded which is authorized on open.
        /// </summary>
        public bool AuthorizationOnDocumentOpen { get; set; }

        /// <summary>
        /// Occurs when loading a PDF document with an <see cref="PdfEncryption"/> dictionary that has not been fully initialized.
        /// </summary>
        public event EventHandler<PdfLoadingEncryptedEventArgs>? LoadingEncrypted;

        /// <summary>
        /// Runs the LoadingEncrypted handlers first; only if none of them set a password is the
        /// Password property tried, and only for password-based encryption. A non-password handler
        /// left unset falls through without an exception.
        /// </summary>
        internal void OnLoadingEncrypted(PdfString documentId, PdfEncryption encryption)
        {
            // NotSet stays the result when there are no handlers or no handler sets a password.
            PdfSetPasswordResult result = PdfSetPasswordResult.NotSet;
            // Tracks which source supplied the password, so the exception message names the event
            // method or the property the caller actually used.
            bool useOpenPassword = true;

            // Copying the delegate into a local keeps the null check and the call on the same
            // handler list, even if a subscriber is removed in between.
            var eventHandler = this.LoadingEncrypted;
            if (eventHandler != null)
            {
                var eventArgs = new PdfLoadingEncryptedEventArgs(documentId, encryption);
                eventHandler(this, eventArgs);
                result = eventArgs.SetPasswordResult;
            }

            // The property is a fallback: a result set by a handler, even Invalid, keeps the
            // property from being used.
            if (result == PdfSetPasswordResult.NotSet && encryption is PdfPasswordEncryption passwordEncryption)
            {
                result = passwordEncryption.SetPassword(this.Password, documentId);
                useOpenPassword = false;
            }

            // Only invalid passwords and encoding failures throw; a success, or a NotSet result
            // from non-password encryption, returns normally.
            switch (result)
            {
                case PdfSetPasswordResult.Invalid:
                    throw new InvalidPdfPasswordException(Messages.EncryptionDocumentOpenPasswordInvalid(useOpenPassword ? "PdfLoadingEncryptedEventArgs.SetPassword method" : "PdfLoadOptions.Password property"));
                case PdfSetPasswordResult.InvalidEncoding:
                    throw new InvalidPdfPasswordException(Messages.EncryptionRevision4OrLessPasswordInvalid("Document Open password (supplied via " + (useOpenPassword ? "PdfLoadingEncryptedEventArgs.SetPassword method" : "PdfLoadOptions.Password property") + ")"));
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string password = string.Empty;

        // Initializes a new instance of PdfLoadOptions class with the default options for loading an existing PDF document.
        public PdfLoadOptions() { }

        /// <summary>
        /// A shallow copy, so the copy shares the subscribers of LoadingEncrypted and holds the
        /// same password string.
        /// </summary>
        internal PdfLoadOptions Clone() => (PdfLoadOptions)this.MemberwiseClone();

        /// <summary>
        /// Builds save options from the defaults so that a document saved back keeps its load-time
        /// encryption and reuses the buffers from reading.
        /// </summary>
        internal PdfSaveOptions CreateSaveOptions(PdfCrossReferenceType? crossReferenceType, PdfEncryption? encryption, ByteArrayRefBuilder nameBuffer, ByteArrayRefBuilder stringBuffer)
        {
            PdfSaveOptions result = PdfSaveOptions.Default.Clone();
            // A cross-reference type already set in the default save options wins over the type
            // found in the loaded file.
            if (!result.crossReferenceType.HasValue)
                result.crossReferenceType = crossReferenceType;
            result.Encryption = encryption;
            result.nameBuffer = nameBuffer;
            result.stringBuffer = stringBuffer;
            return result;
        }

        /// <summary>
        /// Every reader gets its own name and string buffers, so separate loads never share scratch
        /// storage.
        /// </summary>
        internal PdfFileReaderSettings CreateReaderSettings() => new PdfFileReaderSettings(
            new ByteArrayRefBuilder(),
            new ByteArrayRefBuilder(),
            true,
            true,
            false,
            true,
            true,
            null
        );
    }
}
