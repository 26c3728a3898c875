namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;

    /// <summary>Represents a container of font files.</summary>
    sealed class FontDirectory : IEnumerable<FontFile> {
        /// <summary>Gets the URI of this directory.</summary>
        /// <value>The URI of this directory.</value>
        internal Uri Uri { get; }

        /// <summary>
        /// The sequence is stored as given and not copied, so each enumeration re-runs any deferred
        /// query behind it, such as a fresh directory scan.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly IEnumerable<FontFile> fontFiles;

        /// <summary>Initializes a new instance of <see cref="FontDirectory"/> with the specified URI value and font files.</summary>
        /// <param name="uri">The URI value refering to this directory.</param>
        /// <param name="fontFiles">The font file collection within this directory.</param>
        internal FontDirectory(Uri uri, IEnumerable<FontFile> fontFiles) {
            // Both values are stored without null checks; a null collection fails only at
            // enumeration.
            this.Uri = uri;
            this.fontFiles = fontFiles;
        }

        /// <inheritdoc />
        public IEnumerator<FontFile> GetEnumerator() {
            return this.fontFiles.GetEnumerator();
        }

        /// <inheritdoc />
        IEnumerator IEnumerable.GetEnumerator() {
            return this.fontFiles.GetEnumerator();
        }
    }
}
