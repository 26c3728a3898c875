/*
 * Picks the platform's font provider by probing the file system and supplies the default rule for
 * choosing a family. Create checks for a Windows fonts folder, then the Linux kernel type file,
 * then the macOS version file. It falls back to the current-directory provider when none match or
 * a non-critical error occurs. Subclasses list their directories and may prefer a named family
 * before the shared most-glyphs rule applies.
 */
namespace RalsaLin.Drawing.Text.Fonts.IO {
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Security;

    /// <summary>Provides OS-specific font file containers following the the font-Family property rules in CSS language.</summary>
    abstract class SystemFontsProvider {
        internal abstract IEnumerable<FontDirectory> GetDirectories();

        internal static SystemFontsProvider Create() {
            try {
                string dpath = null;
                try {
                    var wpath = Environment.GetEnvironmentVariable("windir");
                    // A set windir gives <windir>\Fonts\ with a trailing backslash. An unset one
                    // leaves dpath null, so the Windows branch is skipped.
                    dpath = wpath == null ? null : Path.Combine(wpath, "Fonts") + "\\";
                } catch (SecurityException) {
                    // When reading the variable is denied, the conventional path is tried. If that
                    // path does not exist, the rethrown SecurityException reaches the outer catch
                    // and yields the fallback provider.
                    dpath = "C:\\WINDOWS\\Fonts\\";
                    if (!Directory.Exists(dpath))
                        throw;
                }

                if (!string.IsNullOrEmpty(dpath) && Directory.Exists(dpath)) {
                    return new SystemWindowsFontsProvider(dpath);
                }
                if (File.Exists("/proc/sys/kernel/ostype") && File.ReadAllText("/proc/sys/kernel/ostype").StartsWith("Linux", StringComparison.OrdinalIgnoreCase)) {
                    return new SystemLinuxFontsProvider();
                }
                if (File.Exists("/System/Library/CoreServices/SystemVersion.plist")) {
                    return new SystemOSXFontsProvider();
                }

                return new SystemFallbackFontsProvider();
            } catch (Exception ex) {
                if (ex.IsCritical())
                    throw;
                return new SystemFallbackFontsProvider();
            }
        }

        internal virtual CanonicalFontFamily SelectNullFontFamily(CanonicalFontFamilyCollection fontFamilyCollection) {
            // The family named Helvetica is used only when no typeface reports a positive glyph
            // count.
            return FindMaxGlyphCountTypeface(fontFamilyCollection)?.FontFamily ?? fontFamilyCollection["Helvetica"];
        }

        internal virtual CanonicalFontFamily SelectDefaultFallbackFontFamily(CanonicalFontFamilyCollection fontFamilyCollection) {
            // Returns no family by default.
            return null;
        }

        static CanonicalGlyphTypeface FindMaxGlyphCountTypeface(CanonicalFontFamilyCollection fontFamilyCollection) {
            int maxGlyphCount = 0;
            CanonicalGlyphTypeface maxGlyphCountTypeface = null;
            // Composite families are skipped. The strict greater-than keeps the first typeface
            // seen among ties, and typefaces that all report zero glyphs yield null.
            foreach (var fontFamily in fontFamilyCollection) {
                if (!fontFamily.IsComposite) {
                    foreach (CanonicalGlyphTypeface typeface in fontFamily.Typefaces) {
                        var glyphCount = typeface.GlyphCount;
                        if (glyphCount > maxGlyphCount) {
                            maxGlyphCount = glyphCount;
                            maxGlyphCountTypeface = typeface;
                        }
                    }
                }
            }

            return maxGlyphCountTypeface;
        }
    }
}
