using System;
using System.IO;
using System.Text;
using RalsaLin.Office.Document.Txt;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Contains properties and methods for loading options in a Txt format.
    /// </summary>
    public sealed class TxtLoadOptions : LoadOptions
    {
        /// <summary>
        /// UTF-8 here is Encoding.UTF8, which accepts a byte order mark. StreamReader also detects
        /// a BOM by default and that can take precedence over this setting.
        /// </summary>
        private Encoding encoding = Encoding.UTF8;

        /// <summary>
        /// Initializes a new instance of the <see cref="TxtLoadOptions"/> class.
        /// </summary>
        public TxtLoadOptions()
        {
        }

        /// <summary>
        /// Gets or sets the encoding to use.
        /// </summary>
        /// <exception cref="ArgumentNullException">When setting, the value is null.</exception>
        public Encoding Encoding
        {
            get
            {
                return encoding;
            }
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value");
                }
                encoding = value;
            }
        }

        internal override DocumentModel Load(Stream stream, string path)
        {
            // The StreamReader is not disposed here, so the caller's stream stays open.
            return TxtReader.Read(new StreamReader(stream, Encoding));
        }
    }
}
