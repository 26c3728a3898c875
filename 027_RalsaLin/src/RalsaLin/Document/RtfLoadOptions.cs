#region Using directives

using System.IO;
using System.Diagnostics;
using System.Security;
using System.Text;

#endregion

namespace RalsaLin.Document
{
    /// <summary>
    /// Specifies options for loading an RTF file.
    /// </summary>
    public sealed class RtfLoadOptions : LoadOptions
    {
        /// <summary>
        /// Hidden from the debugger; the public Encoding property is the view to inspect.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Encoding encoding;

        /// <summary>
        /// Initializes a new instance of the <see cref="RtfLoadOptions" /> class.
        /// </summary>
        public RtfLoadOptions()
        {

        }

        /// <summary>
        /// Gets or sets the encoding to be used with ANSI / ASCII numbers or instructions (can be null)
        /// </summary>
        public Encoding Encoding { get { return null; } set { } }

        /// <summary>
        /// A null encoding is allowed, per the property summary, and leaves the choice to the
        /// loader.
        /// </summary>
        internal override DocumentModel Load(Stream stream, string path)
        {
            return null;
        }
    }
}
