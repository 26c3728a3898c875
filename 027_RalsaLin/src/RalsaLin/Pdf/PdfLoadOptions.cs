/*
 * Holds the settings used when loading a document: a read-only flag, the document-open password,
 * an authorization flag and an event raised for encrypted documents. During loading,
 * OnLoadingEncrypted first lets event subscribers set a password. If they leave the result unset
 * and the encryption is password based, it falls back to the Password property. An invalid outcome
 * throws an exception that names which of the two sources supplied the password. The class also
 * builds the save options and reader settings used around a load.
 */
using System;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;
using static RalsaLin.Messages;

namespace RalsaLin.Pdf
{
	internal sealed class PdfLoadOptions
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfLoadOptions @default = new();

		public static PdfLoadOptions Default => PdfLoadOptions.@default;

		public bool ReadOnly { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string password = string.Empty;

		public string Password
		{
			get => this.password;
			// Null is rejected, so the password is never null; its default is the empty string.
			set => this.password = value ?? throw new ArgumentNullException(nameof(value));
		}

		public bool AuthorizationOnDocumentOpen { get; set; }

		public PdfLoadOptions()
		{
		}

		public event EventHandler<PdfLoadingEncryptedEventArgs>? LoadingEncrypted;

		internal void OnLoadingEncrypted(PdfString? documentId, PdfEncryption encryption)
		{
			// Result stays NotSet unless a handler or the Password fallback sets it; event_
			// records whether the event supplied it so the error can name the right source.
			PdfSetPasswordResult result = PdfSetPasswordResult.NotSet;
			bool event_ = true;

			// Copies the delegate to a local first, so an unsubscribe between the check and the
			// call cannot leave a null to invoke.
			EventHandler<PdfLoadingEncryptedEventArgs>? handler = this.LoadingEncrypted;
			if (handler is not null)
			{
				PdfLoadingEncryptedEventArgs args = new(documentId, encryption);

				handler(this, args);
				result = args.SetPasswordResult;
			}

			// The fallback runs only when handlers left the result NotSet; for non-password
			// encryption without a handler the result stays NotSet.
			if (result == PdfSetPasswordResult.NotSet && encryption is PdfPasswordEncryption passwordEncryption)
			{
				result = passwordEncryption.SetPassword(this.Password, documentId);
				event_ = false;
			}

			// Only Invalid and InvalidEncoding throw; every other result, NotSet included, returns
			// normally.
			switch (result)
			{
				case PdfSetPasswordResult.Invalid:
					throw new InvalidPdfPasswordException(Messages.EncryptionDocumentOpenPasswordInvalid(event_ ? $"{nameof(PdfLoadingEncryptedEventArgs)}.{nameof(PdfLoadingEncryptedEventArgs.SetPassword)} method" : $"{nameof(PdfLoadOptions)}.{nameof(this.Password)} property"));

				case PdfSetPasswordResult.InvalidEncoding:
					throw new InvalidPdfPasswordException(Messages.EncryptionRevision4OrLessPasswordInvalid($"Document Open password (supplied via {(event_ ? $"{nameof(PdfLoadingEncryptedEventArgs)}.{nameof(PdfLoadingEncryptedEventArgs.SetPassword)} method" : $"{nameof(PdfLoadOptions)}.{nameof(this.Password)} property")})"));
			}
		}

		internal PdfLoadOptions Clone()
		{
			// Shallow copy, so the clone keeps the same password, flags and LoadingEncrypted
			// subscribers.
			return (PdfLoadOptions)this.MemberwiseClone();
		}

		internal PdfSaveOptions CreateSaveOptions(PdfCrossReferenceType? crossReferenceType, Security.PdfEncryption encryption, ByteArrayRefBuilder nameBuffer, ByteArrayRefBuilder stringBuffer)
		{
			// Starts from a copy of the default save options; the caller's cross-reference type
			// applies only when the defaults leave it unset.
			PdfSaveOptions options = PdfSaveOptions.Default.Clone();
			if (!options.crossReferenceType.HasValue)
				options.crossReferenceType = crossReferenceType;

			options.Encryption = encryption;
			options.nameBuffer = nameBuffer;
			options.stringBuffer = stringBuffer;
			return options;
		}

		internal PdfFileReaderSettings CreateReaderSettings()
		{
			// Creates new buffers on each call, so separate readers do not share them.
			return new(new ByteArrayRefBuilder(), new ByteArrayRefBuilder(),
				true,
				true,
				false,
				true,
				true,
				null);
		}
	}
}
