/*
 * Builds a PdfFile from an existing source for reading. Both factories return the bottom-up
 * reader, whether given a path or a stream. The constructors wrap the source in a PdfFileStream
 * whose last flag is the inverse of options.ReadOnly. After the build, the trailer's Encrypt entry
 * from the last section decides how the file's security is set up.
 */
using System;
using System.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.IO.FileBuilders
{
    internal abstract class PdfFileReadBuilder : PdfFileBuilder
    {
        internal static PdfFileReadBuilder Create(string path, PdfLoadOptions options)
        {
            return new PdfFileBottomUpReadBuilder(path, options);
        }

        internal static PdfFileReadBuilder Create(Stream stream, PdfLoadOptions options)
        {
            return new PdfFileBottomUpReadBuilder(stream, options);
        }

        protected internal PdfLoadOptions Options { get; private set; }


        internal PdfFileReadBuilder(
            Uri uri, Stream stream, PdfLoadOptions options)
            : this(new PdfFile(new PdfFileStream(uri, stream, !options.ReadOnly)),
                   options)
        { }

        internal PdfFileReadBuilder(string path, PdfLoadOptions options)
            : this(new PdfFile(PdfFileStream.Open(path, false, !options.ReadOnly)),
                   options)
        { }

        private PdfFileReadBuilder(PdfFile file, PdfLoadOptions options)
            : base(file)
        {
            Options = options;
        }

        /// <summary>
        /// The reader settings come from the load options, so every object read later uses them.
        /// </summary>
        protected sealed override PdfFileReader CreateReader()
        {
            return new PdfFileReader(File.Stream, Options.CreateReaderSettings());
        }

        protected override PdfFileHeader BuildHeader()
        {
            return File.Reader.ReadFileHeader();
        }

        protected override void AfterBuild()
        {
            SetFileSecurity();
        }

        /// <summary>
        /// A missing Encrypt entry ends as SetSecurity(null, null). Otherwise the dictionary is
        /// cloned and made deeply read-only, so the stored encryption parameters cannot be altered
        /// through the trailer. With AuthorizationOnDocumentOpen, the OnLoadingEncrypted callback
        /// runs and a handler is built at once from the file ID and header version. Without it, a
        /// late-loaded handler that keeps the options and file is installed instead.
        /// </summary>
        private void SetFileSecurity()
        {
            var encrypt = File.LastSection.Trailer.Encrypt;
            IPdfSecurityHandler securityHandler = null;
            if (encrypt != null)
            {
                encrypt = encrypt.Clone(false);
                encrypt.SetDeepReadOnly();
                var encryption = PdfEncryption.FromDictionary(encrypt);
                if (Options.AuthorizationOnDocumentOpen)
                {
                    var fileID = File.LastSection.TrailerCreationID;
                    Options.OnLoadingEncrypted(fileID, encryption);
                    securityHandler =
                        encryption.CreateSecurityHandler(fileID, File.Header.Version);
                }
                else
                    securityHandler = new PdfLateLoadedSecurityHandler(encryption, Options, File);
            }
            File.SetSecurity(encrypt, securityHandler);
        }
    }
}
