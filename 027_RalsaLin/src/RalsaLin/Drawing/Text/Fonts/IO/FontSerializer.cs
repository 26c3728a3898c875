namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System.Collections.Generic;

    /// <summary>Serializes a font file to a font object.</summary>
    abstract class FontSerializer {
        /// <summary>
        /// Each extension may be claimed by only one serializer across all registered ones.
        /// </summary>
        public abstract IEnumerable<string> SupportedFileExtensions { get; }
        public abstract Font Deserialize(FontFile file);
    }
}
