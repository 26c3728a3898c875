/*
 * Measures the size of a text paragraph with GDI-family font objects, and leaves the measurement
 * of single strings to subclasses through the abstract Measure overload. The public Measure walks
 * the paragraph run by run, asks GetFont for a System.Drawing.Font per canonical typeface and
 * size, and folds each run's size into line and paragraph totals. GetFont maps canonical typefaces
 * to installed families, to generic families for known device font names, or to families loaded
 * into a private font collection from files or pinned memory buffers. Fonts, families, the
 * collection and the pinned buffers are all cached on the instance and released together in
 * Dispose.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Text;
using System.IO;
using System.Runtime.InteropServices;
using System.Security;
using RalsaLin.Drawing.Text.Common;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.IO;
using Font = System.Drawing.Font;

namespace RalsaLin.Drawing.Text.Formatting {
    internal abstract class GdiBaseSimpleTextFormatter : SimpleTextFormatter {
        /// <summary>
        /// Created on the first font family that has a base URI; disposed and set to null in
        /// Dispose.
        /// </summary>
        private PrivateFontCollection privateFontCollection;
        /// <summary>
        /// Pinned handles to font byte arrays that the private collection received by address. They
        /// must stay pinned while the collection uses them and are freed in
        /// DisposePrivateMemoryFonts.
        /// </summary>
        private List<GCHandle> memoryFonts;

        /// <summary>
        /// Undefined until CanUseMemoryFonts first runs, then holds the cached probe result.
        /// </summary>
        private Defined<bool> canUseMemoryFonts;

        /// <summary>
        /// One Font per pair of canonical typeface and size; entries stay until Dispose.
        /// </summary>
        private readonly Dictionary<FontKey, Font> fontCache = new Dictionary<FontKey, Font>();
        /// <summary>
        /// Maps a base URI and family name to a GDI+ family. A null value is stored when the
        /// private collection held no family of the wanted name, and Dispose skips it.
        /// </summary>
        private readonly Dictionary<FontFamilyIdentifier, System.Drawing.FontFamily> fontFamilyCache = new Dictionary<FontFamilyIdentifier, System.Drawing.FontFamily>();
        /// <summary>
        /// The subclasses shown treat a width of 0 as no wrapping limit; charactersFitted reports
        /// how many leading characters fit within a nonzero width.
        /// </summary>
        protected abstract Size Measure(string value, Font font, double width, out int charactersFitted);

        /// <summary>
        /// Allocates and frees a pinned handle as a probe. If pinning is denied, the
        /// SecurityException escapes to CanUseMemoryFonts, which records false.
        /// </summary>
        private static bool CanUseMemoryFontsCore() {
            GCHandle handle = GCHandle.Alloc(Empty<byte>.Array, GCHandleType.Pinned);
            handle.Free();
            return true;
        }

        /// <summary>
        /// Runs the probe at most once per instance and caches the result in canUseMemoryFonts.
        /// </summary>
        private bool CanUseMemoryFonts {
            get {
                if (!canUseMemoryFonts.IsDefined) {
                    try {
                        canUseMemoryFonts = (Defined<bool>)CanUseMemoryFontsCore();
                    } catch (SecurityException) {
                        canUseMemoryFonts = (Defined<bool>)false;
                    }
                }
                return (bool)canUseMemoryFonts;
            }
        }

        /// <summary>
        /// Accumulates lineWidth and lineHeight for the current line. At each line end, width keeps
        /// the widest line and height adds the line height, so lines of 50 by 12 and 80 by 14 give
        /// a result of 80 by 26. The loop stops only at an EndOfParagraph run, and firstCharIndex
        /// advances after each run so the next call fetches the following text.
        /// </summary>
        public sealed override Size Measure(TextParagraph paragraph, int firstCharIndex, double paragraphWidth) {
            double lineWidth = 0;
            double lineHeight = 0;
            double width = 0;
            double height = 0;

            bool loop = true;
            while (loop) {
                // Requests the run without typography features; only its characters, typeface and
                // size are used below.
                TextRun textRun = GetShapeableTextRun(paragraph, firstCharIndex, excludeTypographyFeatures: true);
                int charactersFitted;
                switch (textRun.RunType) {
                    case TextRunType.EndOfParagraph:
                        // An empty line still takes up height, supplied by a single space measured
                        // in the run's font.
                        if (lineHeight == 0) {
                            lineHeight = Measure(" ", GetFont(new FontKey(textRun.Properties.Typeface.GetCanonical(), textRun.Properties.Size)), 0, out charactersFitted).Height;
                        }
                        OnEndOfLine(ref lineWidth, ref lineHeight, ref width, ref height);
                        firstCharIndex += textRun.Length;
                        loop = false;
                        break;

                    // Unlike EndOfParagraph, this keeps the loop running for the next line.
                    case TextRunType.EndOfLine:
                        if (lineHeight == 0) {
                            lineHeight = Measure(" ", GetFont(new FontKey(textRun.Properties.Typeface.GetCanonical(), textRun.Properties.Size)), 0, out charactersFitted).Height;
                        }
                        OnEndOfLine(ref lineWidth, ref lineHeight, ref width, ref height);
                        firstCharIndex += textRun.Length;
                        break;

                    case TextRunType.Characters:
                        TextRunProperties properties = textRun.Properties;
                        // Passes on the width left on the line: with a paragraph width of 100 and
                        // 30 already used, the run may take 70. A paragraph width of 0 or less
                        // passes 0, meaning no limit.
                        Size runSize = Measure(textRun.ToString(), GetFont(new FontKey(properties.Typeface.GetCanonical(), properties.Size)), paragraphWidth > 0 ? paragraphWidth - lineWidth : 0, out charactersFitted);
                        lineWidth += runSize.Width;
                        if (runSize.Height > lineHeight) {
                            lineHeight = runSize.Height;
                        }

                        // When the run did not fit completely the line ends here. Advancing by
                        // charactersFitted alone makes the next iteration fetch the rest of the
                        // run onto a fresh line.
                        if (charactersFitted < textRun.Length) {
                            OnEndOfLine(ref lineWidth, ref lineHeight, ref width, ref height);
                        }
                        firstCharIndex += charactersFitted;
                        break;

                    // Embedded objects are skipped and add nothing to the size.
                    case TextRunType.EmbeddedObject:
                        firstCharIndex += textRun.Length;
                        break;
                }
            }

            return new Size(width, height);
        }

        /// <summary>
        /// Closes a line: the paragraph width keeps the maximum line width, heights add up, and
        /// both line accumulators reset to 0 for the next line.
        /// </summary>
        private static void OnEndOfLine(ref double lineWidth, ref double lineHeight, ref double width, ref double height) {
            if (lineWidth > width) {
                width = lineWidth;
            }

            lineWidth = 0;
            height += lineHeight;
            lineHeight = 0;
        }

        /// <summary>
        /// Cache key for fontCache, combining a canonical typeface with a size.
        /// </summary>
        private readonly struct FontKey : IEquatable<FontKey> {
            public readonly CanonicalTypeface Typeface;
            public readonly double Size;

            public FontKey(CanonicalTypeface typeface, double size) {
                this.Typeface = typeface;
                this.Size = size;
            }

            public override bool Equals(object obj) => obj is FontKey other && Equals(other);
            /// <summary>
            /// Sizes compare exactly, so 10 and 10.0000001 give separate cached fonts.
            /// </summary>
            public bool Equals(FontKey other) => this.Size == other.Size && this.Typeface.Equals(other.Typeface);
            public override int GetHashCode() => HashCode.Combine(Typeface.GetHashCode(), Size.GetHashCode());
            public override string ToString() => string.Format(null, "Typeface: {0}, Size: {1}", Typeface, Size);
        }

        /// <summary>
        /// On a cache miss it builds the font. Composite typefaces go through the device font name
        /// table, and other typefaces through GetFontFamily and their axes. Any exception or null
        /// family falls back to the generic sans-serif family, and a style the family lacks falls
        /// back to Regular, so a font is always produced and cached.
        /// </summary>
        private Font GetFont(FontKey fontKey) {
            if (!fontCache.TryGetValue(fontKey, out Font font)) {
                System.Drawing.FontFamily fontFamily;
                System.Drawing.FontStyle fontStyle = System.Drawing.FontStyle.Regular;
                try {
                    CanonicalTypeface canonical = fontKey.Typeface;
                    if (canonical.IsComposite) {
                        fontFamily = GetDeviceFontFamily(canonical.DeviceFontName, out fontStyle);
                        if (fontFamily == null) {
                            // An unknown device font name leaves the family null, so the style
                            // comes from the axes and applies to the sans-serif fallback chosen
                            // below.
                            fontStyle = GetFontStyle(canonical.Axes.ToWin32Styles());
                        }
                    } else {
                        fontFamily = GetFontFamily(canonical.FontFamily.Id.BaseUri, ((CanonicalGlyphTypeface)canonical).Win32FontFamily);
                        fontStyle = GetFontStyle(canonical.Axes.ToWin32Styles());
                    }
                } catch {
                    fontFamily = null;
                }
                if (fontFamily == null) {
                    fontFamily = System.Drawing.FontFamily.GenericSansSerif;
                }
                // The Font constructor rejects a style the family does not provide, so the style
                // is checked before it.
                if (!fontFamily.IsStyleAvailable(fontStyle)) {
                    fontStyle = System.Drawing.FontStyle.Regular;
                }
                // The double size is narrowed to float, and this constructor takes it in points.
                fontCache.Add(fontKey, font = new Font(fontFamily, (float)fontKey.Size, fontStyle));
            }
            return font;
        }

        /// <summary>
        /// Families without a base URI are looked up by name among installed fonts. Others are
        /// loaded into the private collection and picked out by family name. The result is cached
        /// per base URI and family name, including a null when no loaded family matches.
        /// </summary>
        private System.Drawing.FontFamily GetFontFamily(Uri baseUri, CanonicalWin32FontFamily canonicalWin32FontFamily) {
            FontFamilyIdentifier fontFamilyIdentifier = FontFamilyIdentifier.CreateCanonical(baseUri, canonicalWin32FontFamily.FamilyName);
            if (!fontFamilyCache.TryGetValue(fontFamilyIdentifier, out System.Drawing.FontFamily fontFamily)) {
                if (baseUri == null) {
                    fontFamily = new System.Drawing.FontFamily(canonicalWin32FontFamily.FamilyName);
                } else {
                    if (privateFontCollection == null) {
                        privateFontCollection = new PrivateFontCollection();
                    }

                    // Only faces whose identity carries no style simulation get loaded;
                    // AddPrivateFont skips the rest and any null entry.
                    AddPrivateFont(canonicalWin32FontFamily[StyleSimulations.None]);
                    AddPrivateFont(canonicalWin32FontFamily[StyleSimulations.BoldSimulation]);
                    AddPrivateFont(canonicalWin32FontFamily[StyleSimulations.ItalicSimulation]);
                    AddPrivateFont(canonicalWin32FontFamily[StyleSimulations.BoldItalicSimulation]);
                    // The search covers every family loaded so far, not only the faces just added.
                    foreach (System.Drawing.FontFamily f in privateFontCollection.Families) {
                        if (f.Name == canonicalWin32FontFamily.FamilyName) {
                            fontFamily = f;
                            break;
                        }
                    }
                }
                fontFamilyCache.Add(fontFamilyIdentifier, fontFamily);
            }
            return fontFamily;
        }

        /// <summary>
        /// Maps the three simulation values to the matching GDI+ styles; any other value gives
        /// Regular.
        /// </summary>
        private static System.Drawing.FontStyle GetFontStyle(StyleSimulations win32Styles) {
            switch (win32Styles) {
                case StyleSimulations.BoldSimulation: return System.Drawing.FontStyle.Bold;
                case StyleSimulations.ItalicSimulation: return System.Drawing.FontStyle.Italic;
                case StyleSimulations.BoldItalicSimulation: return System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic;
                default: return System.Drawing.FontStyle.Regular;
            }
        }

        /// <summary>
        /// Maps the twelve Times, Helvetica and Courier device font names to the generic serif,
        /// sans-serif and monospace families with the matching style. Any other name returns null
        /// with Regular.
        /// </summary>
        private static System.Drawing.FontFamily GetDeviceFontFamily(string deviceFontName, out System.Drawing.FontStyle fontStyle) {
            switch (deviceFontName) {
                case "Times-Roman": fontStyle = System.Drawing.FontStyle.Regular; return System.Drawing.FontFamily.GenericSerif;
                case "Times-Bold": fontStyle = System.Drawing.FontStyle.Bold; return System.Drawing.FontFamily.GenericSerif;
                case "Times-Italic": fontStyle = System.Drawing.FontStyle.Italic; return System.Drawing.FontFamily.GenericSerif;
                case "Times-BoldItalic": fontStyle = System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic; return System.Drawing.FontFamily.GenericSerif;
                case "Helvetica": fontStyle = System.Drawing.FontStyle.Regular; return System.Drawing.FontFamily.GenericSansSerif;
                case "Helvetica-Bold": fontStyle = System.Drawing.FontStyle.Bold; return System.Drawing.FontFamily.GenericSansSerif;
                case "Helvetica-Oblique": fontStyle = System.Drawing.FontStyle.Italic; return System.Drawing.FontFamily.GenericSansSerif;
                case "Helvetica-BoldOblique": fontStyle = System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic; return System.Drawing.FontFamily.GenericSansSerif;
                case "Courier": fontStyle = System.Drawing.FontStyle.Regular; return System.Drawing.FontFamily.GenericMonospace;
                case "Courier-Bold": fontStyle = System.Drawing.FontStyle.Bold; return System.Drawing.FontFamily.GenericMonospace;
                case "Courier-Oblique": fontStyle = System.Drawing.FontStyle.Italic; return System.Drawing.FontFamily.GenericMonospace;
                case "Courier-BoldOblique": fontStyle = System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic; return System.Drawing.FontFamily.GenericMonospace;
            }
            fontStyle = System.Drawing.FontStyle.Regular;
            return null;
        }

        /// <summary>
        /// File URIs load from their local path. Other URIs load from memory only when pinning is
        /// allowed and are otherwise left out, which can leave GetFontFamily without a match.
        /// </summary>
        private void AddPrivateFont(CanonicalGlyphTypeface typeface) {
            if (typeface != null && typeface.Id.StyleSimulations == StyleSimulations.None) {
                Uri fontUri = typeface.Id.FontUri;
                if (fontUri.IsFile) {
                    privateFontCollection.AddFontFile(fontUri.LocalPath);
                } else if (CanUseMemoryFonts) {
                    AddPrivateMemoryFont(typeface);
                }
            }
        }

        /// <summary>
        /// Copies the whole font stream into an array and pins it, because AddMemoryFont receives a
        /// raw address and length rather than the array.
        /// </summary>
        private void AddPrivateMemoryFont(CanonicalGlyphTypeface typeface) {
            byte[] buffer;
            using (Stream stream = typeface.GetFontStream()) {
                buffer = stream.ToArray();
            }
            if (memoryFonts == null) {
                memoryFonts = new List<GCHandle>();
            }
            GCHandle handle = GCHandle.Alloc(buffer, GCHandleType.Pinned);
            memoryFonts.Add(handle);
            privateFontCollection.AddMemoryFont(handle.AddrOfPinnedObject(), buffer.Length);
        }

        /// <summary>
        /// Releases cached fonts and families, then the private collection, and only after that
        /// frees the pinned buffers the collection was reading from. Memory handles exist only when
        /// the probe succeeded, so freeing is gated on that result.
        /// </summary>
        public override void Dispose() {
            foreach (var fontCacheEntry in fontCache.Values) {
                fontCacheEntry.Dispose();
            }
            fontCache.Clear();
            foreach (var fontFamilyCacheEntry in fontFamilyCache.Values) {
                fontFamilyCacheEntry?.Dispose();
            }
            fontFamilyCache.Clear();

            if (privateFontCollection != null) {
                privateFontCollection.Dispose();
                privateFontCollection = null;

                if (canUseMemoryFonts.IsDefined && canUseMemoryFonts.Value) {
                    DisposePrivateMemoryFonts();
                }
            }
        }

        /// <summary>
        /// Frees every pinned handle and drops the list, so a second call does nothing.
        /// </summary>
        private void DisposePrivateMemoryFonts() {
            if (memoryFonts != null) {
                foreach (GCHandle handle in memoryFonts) {
                    handle.Free();
                }
                memoryFonts = null;
            }
        }
    }
}
