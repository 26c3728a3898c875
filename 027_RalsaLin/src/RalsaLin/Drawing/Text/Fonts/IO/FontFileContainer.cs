namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System.IO;

    /// <summary>Represents an object that contains files of fonts.</summary>
    abstract class FontFileContainer {
        /// <summary>Gets a directory containing font files.</summary>
        /// <param name="path">The path of the directory or font file.</param>
        /// <returns>The directory that has the specified path, or <see langword="null"/> if it is not located.</returns>
        internal abstract FontDirectory GetFiles(string path);

        /// <summary>Gets a font file by the specified path.</summary>
        /// <param name="path">The path of the font file.</param>
        /// <returns>The font file that has the specified path, or <see langword="null"/> if it is not located.</returns>
        internal abstract FontFile GetFile(string path);

        /// <summary>Gets whether the specified file path has a supported font file extension.</summary>
        /// <param name="path">A file path to check.</param>
        /// <returns><see langword="true"/> if the file path has a supported font file extension; otherwise, <see langword="false"/>.</returns>
        internal static bool IsSupportedExtension(string path) {
            // Path.GetExtension returns the dot-prefixed extension, or an empty string when there
            // is none, which never matches a registered serializer.
            return FontSerializerProvider.IsSupportedFontExtension(Path.GetExtension(path));
        }
    }
}
