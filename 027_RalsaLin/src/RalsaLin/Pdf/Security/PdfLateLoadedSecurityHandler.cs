/*
 * Defers building the real security handler for an encrypted file until data first needs
 * encrypting or decrypting. Each override calls CreateSecurityHandler and then forwards its
 * arguments unchanged to the handler built there. Building it reads the document ID from the
 * file's last section trailer, lets the load options see the encryption before the handler is made
 * from it, and hands the result to the file so that later work can use it directly.
 */
using System;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Security
{
    internal sealed class PdfLateLoadedSecurityHandler : PdfSecurityHandler
    {
        private readonly PdfLoadOptions loadOptions;
        private readonly PdfFile file;

        private PdfSecurityHandler securityHandler;
        private bool securityHandlerNotCreated = true;

        public PdfLateLoadedSecurityHandler(PdfEncryption encryption, PdfLoadOptions loadOptions, PdfFile file)
            : base(encryption)
        {
            this.loadOptions = loadOptions;
            this.file = file;
        }

        protected internal override byte[] DecryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            CreateSecurityHandler();
            return securityHandler.DecryptString(id, bytes, index, count, out outIndex, out outCount);
        }

        protected internal override byte[] EncryptString(
            PdfIndirectObjectIdentifier id, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            CreateSecurityHandler();
            return securityHandler.EncryptString(id, bytes, index, count, out outIndex, out outCount);
        }

        protected internal override byte[] DecryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            CreateSecurityHandler();
            return securityHandler.DecryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
        }

        protected internal override byte[] EncryptStream(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            CreateSecurityHandler();
            return securityHandler.EncryptStream(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
        }

        protected internal override byte[] DecryptEmbeddedFile(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            CreateSecurityHandler();
            return securityHandler.DecryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
        }

        protected internal override byte[] EncryptEmbeddedFile(
            PdfIndirectObjectIdentifier id, Filters.PdfCryptFilter cryptFilter, byte[] bytes, int index, int count, out int outIndex, out int outCount)
        {
            CreateSecurityHandler();
            return securityHandler.EncryptEmbeddedFile(id, cryptFilter, bytes, index, count, out outIndex, out outCount);
        }

        public void CreateSecurityHandler()
        {
            if (securityHandlerNotCreated)
            {
                // The flag is cleared before any step runs, so an exception from the callback or
                // from Encryption.CreateSecurityHandler is not retried on later calls and
                // securityHandler stays null.
                securityHandlerNotCreated = false;
                var documentId = file.LastSection.TrailerCreationID;
                // The callback runs first, so it sees the document ID and the encryption object
                // before Encryption.CreateSecurityHandler uses them.
                loadOptions.OnLoadingEncrypted(documentId, Encryption);
                securityHandler = Encryption.CreateSecurityHandler(documentId, file.Header.Version);
                // The file receives the built handler, while this wrapper keeps forwarding to it
                // for any caller still holding the wrapper.
                file.SetFromLateLoadedSecurityHandler(securityHandler);
            }
        }
    }
}
