namespace RalsaLin.Office.Document
{
    using System;
    using System.IO;
    using RalsaLin.Office.Document.Internal;
    using RalsaLin.Office.Document.OpenXml;
    using RalsaLin.Office.OpenXml.Encryption;

    /// <summary>
    /// Represents the options for loading a <see cref="DocxLoadOptions"/> document.
    /// </summary>
    public sealed class DocxLoadOptions : LoadOptions
    {
        /// <summary>
        /// Gets or sets the password used for loading the encrypted DOCX file.
        /// </summary>
        public string Password
        {
            get;
            set;
        }

        /// <summary>
        /// Occurs when the progress of loading document is changed.
        /// </summary>
        public event EventHandler<OperationProgressChangedEventArgs> ProgressChanged;

        internal EventHandler<OperationProgressChangedEventArgs> ProgressChangedHandler
        {
            // Null when no handler is subscribed, which turns off progress reporting.
            get { return this.ProgressChanged; }
        }

        /// <summary>
        /// Determines whether the specified file is encrypted.
        /// </summary>
        /// <param name="path">The path of the file to check.</param>
        /// <exception cref="ArgumentNullException"><paramref name="path"/> is null</exception>
        /// <returns><b>true</b> if the file is encrypted; otherwise, <b>false</b>.</returns>
        public static bool IsEncrypted(string path)
        {
            // FileShare.ReadWrite lets the check run on files that other processes have open.
            using (var stream = File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                return IsEncrypted(stream);
        }

        /// <summary>
        /// Determines whether the specified stream is encrypted.
        /// </summary>
        /// <param name="stream">The stream to check.</param>
        /// <returns><b>true</b> if the stream is encrypted; otherwise, <b>false</b>.</returns>
        public static bool IsEncrypted(Stream stream)
        {
            try
            {
                // A null-password decrypt attempt returns non-null only for encrypted input; any
                // exception, such as from a bad format, counts as not encrypted.
                return OpenXmlEncryption.DecryptOpenXml(stream, null) != null;
            }
            catch
            {
                return false;
            }
            finally
            {
                // The stream is rewound whether or not the check threw, so it can be loaded next.
                if (stream.CanSeek)
                    stream.Position = 0;
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DocxLoadOptions"/> class.
        /// </summary>
        public DocxLoadOptions()
        {
        }

        internal override bool MustBeSeekableStream
        {
            // The format check and decryption need to seek, so non-seekable input must be buffered
            // first.
            get { return true; }
        }

        internal override DocumentModel Load(Stream stream, string path)
        {
            // An encrypted stream is swapped for its decrypted content; the validator decides
            // whether the input is a recognized format.
            stream = OpenXmlEncryption.CheckAndDecryptOpenXml(
                 stream,
                 this.Password,
                 FileFormatAnalyzer.IsValidFormat);

            return OpenXmlReader.Load(stream, path, this);
        }
    }
}
