/*
 * Lists the standard macOS font folders, user folder first, and prefers Menlo as the null family.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Collections.Generic;
    using System.IO;

    /// <summary>Provides font file containers following the the OSX font-Family property rules in CSS language.</summary>
    sealed class SystemOSXFontsProvider : SystemFontsProvider {
        internal override IEnumerable<FontDirectory> GetDirectories() {
            var directoryPaths = new List<string> {
                Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Library/Fonts/"),
                "/Library/Fonts/",
                "/Network/Library/Fonts/",
                "/System/Library/Fonts/",
                "/System Folder/Fonts/"
            };
            // Folders that do not exist are dropped and the order is kept. Each remaining folder
            // is scanned at its top level only, and only when enumerated.
            directoryPaths.RemoveAll(dir => !Directory.Exists(dir));
            return Array.ConvertAll(directoryPaths.ToArray(), dir => new FontDirectory(new Uri(dir, UriKind.Absolute), FileLocalFontFileContainer.GetFontFiles(dir, SearchOption.TopDirectoryOnly)));
        }

        internal override CanonicalFontFamily SelectNullFontFamily(CanonicalFontFamilyCollection fontFamilyCollection) {
            // When the Menlo lookup gives null, the shared most-glyphs rule applies.
            return fontFamilyCollection["Menlo"] ?? base.SelectNullFontFamily(fontFamilyCollection);
        }
    }
}
