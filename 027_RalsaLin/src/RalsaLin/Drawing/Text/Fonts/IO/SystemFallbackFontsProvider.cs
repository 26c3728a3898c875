/*
 * Supplies a single font directory rooted at the current directory or, failing that, the
 * application assembly's folder, scanned with all subfolders. A non-critical failure while setting
 * this up yields no directories instead of an exception.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Security;

    /// <summary>Provides a fallback generic font provider that looks for a local directory.</summary>
    sealed class SystemFallbackFontsProvider : SystemFontsProvider {
        internal override IEnumerable<FontDirectory> GetDirectories() {
            try {
                var directoryPath = GetCurrentDirectory();
                if (directoryPath != null) {
                    // GetFontFiles is an iterator, so the recursive scan runs only when the
                    // directory is enumerated, after this try block has exited.
                    return new[] { new FontDirectory(UriHelper.CreateFileUri(directoryPath), FileLocalFontFileContainer.GetFontFiles(directoryPath, SearchOption.AllDirectories)) };
                }

                return Empty<FontDirectory>.Array;
            } catch (Exception ex) {
                if (ex.IsCritical())
                    throw;
                return Empty<FontDirectory>.Array;
            }
        }

        internal static string GetCurrentDirectory() {
            string directory;
            try {
                directory = Directory.GetCurrentDirectory();
            } catch (SecurityException) {
                directory = null;
            }

            // The file system root is treated as unusable, so the recursive scan never covers the
            // whole tree.
            if (directory == "/")
                directory = null;

            if (directory == null) {
                var applicationAssemblyLocation = PackApplicationFontFileContainer.ApplicationAssemblyLocation;
                if (string.IsNullOrEmpty(applicationAssemblyLocation))
                    return null;
                // The location is parsed as a URI, so either a file URI or an absolute path gives
                // a local path. Its parent folder is used.
                directory = Path.GetDirectoryName(new Uri(applicationAssemblyLocation).LocalPath);
            }

            // Ensures a trailing separator, for example /app becomes /app/.
            if (directory[directory.Length - 1] != Path.DirectorySeparatorChar)
                directory += Path.DirectorySeparatorChar;

            return directory;
        }
    }
}
