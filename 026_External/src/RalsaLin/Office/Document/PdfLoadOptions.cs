#region Using directives

using System.IO;

#endregion

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Specifies options for loading a PDF file.
    /// </summary>
    public sealed class PdfLoadOptions : LoadOptions
    {
        /// <summary>
        /// Holds the password for opening a protected PDF; may be left null.
        /// </summary>
        private string password;

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfLoadOptions" /> class.
        /// </summary>
        public PdfLoadOptions()
        {

        }

        /// <summary>
        /// Gets or sets a password.
        /// </summary>
        public string Password
        { get { return null; } set { } }

        /// <summary>
        /// Internal override, so loading runs only through the LoadOptions machinery and not
        /// directly by users.
        /// </summary>
        internal override DocumentModel Load(Stream stream, string path)
        {
            return null;
        }
    }
}
