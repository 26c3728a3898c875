namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;

    /// <summary>Represents a font file that is located within the local file system.</summary>
    sealed class FileLocalFontFile : FontFile {
        /// <summary>
        /// Kept as given; the URI, extension, timestamp and stream are all derived from this path
        /// on demand.
        /// </summary>
        readonly string path;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Uri uri;

        /// <summary>Initializes a new instance of <see cref="FileLocalFontFile"/> with the specified path value.</summary>
        /// <param name="path">The path of the local font file.</param>
        internal FileLocalFontFile(string path) {
            this.path = path;
        }

        /// <summary>Gets the URI of the font file.</summary>
        /// <value>The URI of the font file.</value>
        internal override Uri Uri {
            // Built lazily on first use; an absolute URI requires a rooted path, so a relative
            // path throws here rather than in the constructor.
            get { return this.uri ?? (this.uri = new Uri(this.path, UriKind.Absolute)); }
        }

        internal override string Extension {
            get { return Path.GetExtension(this.path); }
        }

        internal override DateTime LastWriteTimeUtc {
            // Read from disk on every call, so it reflects changes made after this object was
            // created.
            get { return File.GetLastWriteTimeUtc(this.path); }
        }

        internal override Stream Open() {
            return File.OpenRead(this.path);
        }
    }

    sealed class FileLocalFontFileContainer : FontFileContainer {
        /// <summary>
        /// Enumeration is deferred: the directory is not read until a caller iterates, and IO
        /// errors surface then, not at the call.
        /// </summary>
        internal static IEnumerable<FontFile> GetFontFiles(string path, SearchOption searchOption) {
            // A path with a supported extension is yielded as a single file without checking that
            // it exists.
            if (FontFileContainer.IsSupportedExtension(path))
                yield return new FileLocalFontFile(path);
            else if (FontUriHelper.IsFolderLocalPath(path)) {
                // "*" lists every file; filtering by extension happens below, so unsupported files
                // are skipped rather than excluded by the pattern.
                var paths = Directory.GetFiles(path, "*", searchOption);
                for (int n = 0; n < paths.Length; n++) {
                    var p = paths[n];
                    if (FontFileContainer.IsSupportedExtension(p)) {
                        yield return new FileLocalFontFile(p);
                        continue;
                    }
                }
            }
        }

        internal override FontDirectory GetFiles(string path) {
            // The directory URI is absolute, so the path must be rooted; only the top folder is
            // scanned, unlike the system providers which may recurse.
            return new FontDirectory(new Uri(path, UriKind.Absolute), GetFontFiles(path, SearchOption.TopDirectoryOnly));
        }

        internal override FontFile GetFile(string path) {
            // Returns null rather than throwing when the extension is unsupported or the file is
            // missing.
            return FontFileContainer.IsSupportedExtension(path) && File.Exists(path) ? new FileLocalFontFile(path) : null;
        }
    }
}
