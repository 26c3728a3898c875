namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Collections.Generic;

    /// <summary>Provides a font serializer.</summary>
    static class FontSerializerProvider {
        /// <summary>
        /// Case-insensitive, so ".TTF" and ".ttf" map to the same serializer.
        /// </summary>
        static readonly Dictionary<string, FontSerializer> supportedFileExtensions = new Dictionary<string, FontSerializer>(StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// Registration order matters only in that a duplicate extension makes Add throw, which
        /// fails the static constructor and every later use of this type.
        /// </summary>
        static FontSerializerProvider() {
            RegisterSerializer(new TrueTypeOpen.IO.TrueTypeOpenFontSerializer());
            RegisterSerializer(new CompositeFamily.IO.CompositeFamilyFontSerializer());
            RegisterSerializer(new CompositeFamily.IO.BinaryCompositeFamilyFontSerializer());
        }

        static void RegisterSerializer(FontSerializer serializer) {
            foreach (string extension in serializer.SupportedFileExtensions)
                supportedFileExtensions.Add(extension, serializer);
        }

        /// <summary>Determines whether the specified file extension is supported.</summary>
        /// <param name="extension">A file extension name to check.</param>
        /// <returns><see langword="true"/> if the specified extension is supported; otherwise, <see langword="false"/>.</returns>
        internal static bool IsSupportedFontExtension(string extension) {
            // A null extension is reported as unsupported instead of throwing from the dictionary
            // lookup.
            return extension != null && supportedFileExtensions.ContainsKey(extension);
        }

        internal static Font Deserialize(FontFile file) {
            // Throws KeyNotFoundException for an unregistered extension; callers are expected to
            // have checked IsSupportedFontExtension first.
            return supportedFileExtensions[file.Extension].Deserialize(file);
        }
    }
}
