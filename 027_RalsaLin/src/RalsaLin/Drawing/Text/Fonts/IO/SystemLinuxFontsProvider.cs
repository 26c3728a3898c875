/*
 * Lists Linux font directories read from the fontconfig file. Top-level dir elements are read in
 * document order. Each one is prefixed according to its prefix attribute, has ~ expanded, gets a
 * trailing slash and is made absolute. Folders that do not exist are dropped, and each remaining
 * one becomes a directory scanned recursively on enumeration. Liberation Serif is preferred as the
 * null family.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Xml;

    /// <summary>Provides font file containers following the the Linux font-Family property rules in CSS language.</summary>
    sealed class SystemLinuxFontsProvider : SystemFontsProvider {
        const string FontconfigPath = "/etc/fonts/fonts.conf";

        internal override IEnumerable<FontDirectory> GetDirectories() {
            var directoryPaths = new List<string>();
            if (File.Exists(FontconfigPath)) {
                // DTD processing is permitted, while the null resolver stops any external resource
                // from being loaded.
                using (var reader = XmlReader.Create(FontconfigPath, new XmlReaderSettings {
                    CloseInput = true,
                    ProhibitDtd = false,
                    XmlResolver = null,
                    IgnoreComments = true,
                    IgnoreProcessingInstructions = true,
                    IgnoreWhitespace = true
                })) {
                    while (reader.Read()) {
                        // Only dir elements directly under the root element and in no namespace
                        // count. Only this one file is read.
                        if (reader.NodeType == XmlNodeType.Element && reader.Depth == 1 && reader.LocalName == "dir" && reader.NamespaceURI == string.Empty) {
                            var prefix = GetDirectoryPrefix(reader.GetAttribute("prefix", string.Empty));
                            // The next node must be text. An empty element produces no text node
                            // and is skipped.
                            if (reader.Read() && reader.NodeType == XmlNodeType.Text) {
                                var dir = reader.Value;
                                if (!string.IsNullOrEmpty(prefix))
                                    dir = Path.Combine(prefix, dir);
                                if (dir.StartsWith("~/", StringComparison.Ordinal))
                                    dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), dir.Substring(2));
                                if (!dir.EndsWith("/", StringComparison.Ordinal))
                                    dir += "/";
                                if (!Path.IsPathRooted(dir)) {
                                    // Relative paths are resolved against the process's current
                                    // directory.
                                    dir = Path.GetFullPath(dir);
                                }

                                directoryPaths.Add(dir);
                            }
                        }
                    }
                }
            }
            // Existence is checked after parsing, so configured folders that are missing simply
            // disappear. Without a config file the result is empty.
            directoryPaths.RemoveAll(dir => !Directory.Exists(dir));
            return Array.ConvertAll(directoryPaths.ToArray(), dir => new FontDirectory(new Uri(dir, UriKind.Absolute), FileLocalFontFileContainer.GetFontFiles(dir, SearchOption.AllDirectories)));
        }

        internal override CanonicalFontFamily SelectNullFontFamily(CanonicalFontFamilyCollection fontFamilyCollection) {
            return fontFamilyCollection["Liberation Serif"] ?? base.SelectNullFontFamily(fontFamilyCollection);
        }

        static string GetDirectoryPrefix(string prefix) {
            // The prefix values default and cwd give the current directory, and xdg gives
            // XDG_DATA_HOME, which may be null and then adds no prefix. The value relative gives
            // the folder holding fonts.conf. Any other value, including a missing attribute, adds
            // no prefix.
            switch (prefix) {
                case "default":
                case "cwd":
                    return Directory.GetCurrentDirectory();
                case "xdg":
                    return Environment.GetEnvironmentVariable("XDG_DATA_HOME");
                case "relative":
                    return Path.GetDirectoryName(FontconfigPath);
                default:
                    return null;
            }
        }
    }
}
