/*
 * Postpones building the real security handler until the first encrypt or decrypt call, then
 * forwards every call to it. CreateSecurityHandler reads the creation ID from the trailer of the
 * file's last section and notifies the load options. It then builds the handler from the
 * encryption settings and the header version, and passes that handler to the file. Callers may
 * also invoke CreateSecurityHandler directly to force creation early.
 */
using System;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;

namespace RalsaLin.Office.Pdf.Security
{
	internal sealed class PdfLateLoadedSecurityHandler : PdfSecurityHandler
	{
		private readonly PdfLoadOptions loadOptions;
		private readonly PdfFile file;

		private PdfSecurityHandler securityHandler;
		/// <summary>
		/// Records whether creation has been attempted. This is tracked separately from whether
		/// securityHandler is null.
		/// </summary>
		private bool securityHandlerNotCreated = true;

		public PdfLateLoadedSecurityHandler(PdfEncryption encryption, PdfLoadOptions loadOptions,
			PdfFile file) : base(encryption)
		{
			this.loadOptions = loadOptions;
			this.file = file;
		}

		/// <summary>
		/// Each of the six overrides first makes sure the real handler exists, then passes all
		/// arguments through unchanged.
		/// </summary>
		protected internal override byte[] DecryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount)
		{
			CreateSecurityHandler();

			return securityHandler.DecryptString(id, bytes, index, count, out outIndex, out outCount);
		}

		protected internal override byte[] EncryptString(PdfIndirectObjectIdentifier id, byte[] bytes, int index,
			int count, out int outIndex, out int outCount)
		{
			CreateSecurityHandler();

			return securityHandler.EncryptString(id, bytes, index, count, out outIndex, out outCount);
		}

		protected internal override byte[] DecryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			CreateSecurityHandler();

			return securityHandler.DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
		}

		protected internal override byte[] EncryptStream(PdfIndirectObjectIdentifier id, PdfCryptFilter cryptFilter,
			byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			CreateSecurityHandler();

			return securityHandler.EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
		}

		protected internal override byte[] DecryptEmbeddedFile(PdfIndirectObjectIdentifier id,
			PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			CreateSecurityHandler();

			return securityHandler.DecryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
		}

		protected internal override byte[] EncryptEmbeddedFile(PdfIndirectObjectIdentifier id,
			PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
		{
			CreateSecurityHandler();

			return securityHandler.EncryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
		}

		public void CreateSecurityHandler()
		{
			if (securityHandlerNotCreated)
			{
				// The flag is cleared before any other work, so this body runs at most once, even
				// if a later step throws.
				securityHandlerNotCreated = false;

				// The same trailer ID is passed both to the load options and to handler creation.
				var id = file.LastSection.TrailerCreationID;

				loadOptions.OnLoadingEncrypted(id, Encryption);

				securityHandler = Encryption.CreateSecurityHandler(id, file.Header.Version);
				file.SetFromLateLoadedSecurityHandler(securityHandler);
			}
		}
	}
}
