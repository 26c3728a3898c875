namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Diagnostics;
    using System.IO;
    using System.Net;

    /// <summary>Represents an external font file.</summary>
    sealed class GenericFontFile : FontFile {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly Uri uri;

        /// <summary>Initializes a new instance of <see cref="GenericFontFile"/> with the specified URI value.</summary>
        /// <param name="uri">The URI of this font file.</param>
        internal GenericFontFile(Uri uri) {
            this.uri = uri;
        }

        /// <summary>Gets the relative URI-based address of the font file.</summary>
        /// <value>The relative URI-based address of the font file.</value>
        internal override Uri Uri {
            get { return this.uri; }
        }

        internal override string Extension {
            // Taken from the URI because a web address has no local path to inspect.
            get { return FontUriHelper.GetExtension(this.uri); }
        }

        internal override DateTime LastWriteTimeUtc {
            // A remote file has no known change time, so the default DateTime (year 1) is
            // reported, converted to UTC.
            get { return new DateTime().ToUniversalTime(); }
        }

        internal override Stream Open() {
            // Each call issues a new request; the response is not disposed here, only its stream
            // is handed to the caller.
            return WebRequest.Create(this.uri).GetResponse().GetResponseStream();
        }
    }
}
