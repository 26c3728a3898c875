namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.IO;

    /// <summary>Represents a font file.</summary>
    abstract class FontFile {
        /// <summary>Gets the URI-based address of the font file.</summary>
        /// <value>The URI-based address of the font file.</value>
        internal abstract Uri Uri { get; }

        /// <summary>
        /// Includes the leading dot, e.g. ".ttf"; it selects the serializer, so an unregistered
        /// extension makes deserialization fail.
        /// </summary>
        internal abstract string Extension { get; }

        internal abstract DateTime LastWriteTimeUtc { get; }

        internal abstract Stream Open();

        /// <summary>
        /// The base type cannot stay open; only subclasses that override this may accept true.
        /// </summary>
        internal virtual bool KeepOpen {
            get { return false; }
            // Setting false is a no-op here, while true throws.
            set { if (value) throw new NotSupportedException(); }
        }

        /// <summary>
        /// Returns this instance when it already keeps open, otherwise a wrapping copy, so the
        /// result always reports KeepOpen.
        /// </summary>
        internal FontFile ToKeepOpen() {
            return this.KeepOpen ? this : TypedFontFile.CreateKeepOpen(this);
        }

        /// <summary>Returns the URI string of this font file.</summary>
        /// <returns>The URI string of this font file.</returns>
        public override string ToString() {
            // Falls back to the type name when a subclass yields no URI.
            return this.Uri?.ToString() ?? base.ToString();
        }
    }
}
