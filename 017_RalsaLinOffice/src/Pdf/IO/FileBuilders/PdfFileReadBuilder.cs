/*
 * Opens a PDF from a path or stream and sets up its security once it is built. Both Create
 * factories return a bottom-up read builder, and both public constructors wrap the input in a
 * PdfFileStream, passing the negation of options.ReadOnly. The reader gets settings from the load
 * options and reads the header, and AfterBuild uses the last section's trailer to pick a security
 * handler.
 */
using System;
using System.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.IO.FileBuilders {
	internal abstract class PdfFileReadBuilder : PdfFileBuilder {
		internal static PdfFileReadBuilder Create (string path, PdfLoadOptions options) {
			return new PdfFileBottomUpReadBuilder (path, options);
		}

		internal static PdfFileReadBuilder Create (Stream stream, PdfLoadOptions options) {
			return new PdfFileBottomUpReadBuilder (stream, options);
		}

		protected internal PdfLoadOptions Options { get; private set; }

		internal PdfFileReadBuilder (Uri uri, Stream stream, PdfLoadOptions options)
			: this (new PdfFile (new PdfFileStream (uri, stream, !options.ReadOnly)), options)
		{}

		internal PdfFileReadBuilder (string path, PdfLoadOptions options)
			: this (new PdfFile (PdfFileStream.Open (path, false, !options.ReadOnly)), options)
		{}

		private PdfFileReadBuilder (PdfFile file, PdfLoadOptions options)
			: base (file)
		{
			this.Options = options;
		}

		protected sealed override PdfFileReader CreateReader () {
			return new PdfFileReader (this.File.Stream, this.Options.CreateReaderSettings ());
		}

		protected override PdfFileHeader BuildHeader () {
			return this.File.Reader.ReadFileHeader ();
		}

		protected override void AfterBuild () {
			// At this point we have PdfFile built
			this.SetFileSecurity ();
		}

		private void SetFileSecurity () {
			PdfDictionary encryptionDictionary = this.File.LastSection.Trailer.Encrypt;
			IPdfSecurityHandler securityHandler = null;
			if (encryptionDictionary != null) {
				// SetSecurity receives a deep read-only clone, not the trailer's own dictionary.
				encryptionDictionary = encryptionDictionary.Clone (false);
				encryptionDictionary.SetDeepReadOnly ();
				var encryption = PdfEncryption.FromDictionary (encryptionDictionary);
				if (this.Options.AuthorizationOnDocumentOpen) {
					var trailerId = this.File.LastSection.TrailerCreationID;
					// The loading callback runs before the handler is created, with the same
					// trailer ID and encryption.
					this.Options.OnLoadingEncrypted (trailerId, encryption);
					securityHandler = encryption.CreateSecurityHandler (trailerId, this.File.Header.Version);
				} else {
					// Without authorization on open, the handler is given the encryption, options
					// and file instead.
					securityHandler = new PdfLateLoadedSecurityHandler (encryption, this.Options, this.File);
				}
			}
			// Runs even without an Encrypt entry, passing null for both arguments.
			this.File.SetSecurity (encryptionDictionary, securityHandler);
		}
	}
}
