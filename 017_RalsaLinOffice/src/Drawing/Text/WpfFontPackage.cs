/*
 * Stores font files as parts of an in-memory package registered with WPF's PackageStore, so WPF
 * can load them through pack URIs and return cached GlyphTypeface and Typeface objects.
 * WpfFontPackage owns the package and a cache keyed by (font URI, style simulations). For each
 * requested font it copies the file into a part once, builds a GlyphTypeface from the part's pack
 * URI and stores it on a WpfPackFontUri. That URI later builds a Typeface on first use. It does so
 * by reflecting into WPF internal types and binding the Typeface directly to that glyph typeface.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Packaging;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using System.Windows.Markup;
using System.Windows.Xps;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables;
using System.Threading;
using RalsaLin.Office.Drawing.Text;

namespace RalsaLin.Office.Drawing.Text
{
    internal sealed class WpfFontPackage : IDisposable
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static int idCounter;

        private readonly Uri uri;
        private readonly MemoryStream packageStream;
        private readonly Package package;
        private readonly Dictionary<GlyphTypefaceIdentifier, GlyphTypeface> glyphTypefaces = new Dictionary<GlyphTypefaceIdentifier, GlyphTypeface>();

        internal Uri PackUri { get; }
        internal bool ValidateFontFile { get; }

        /// <summary>
        /// The package is opened on the memory stream before it is registered, because
        /// PackageStore.AddPackage needs an open package. After registration, pack URIs built from
        /// PackUri resolve to this package's parts until Dispose removes it.
        /// </summary>
        internal WpfFontPackage(bool validateFontFile)
        {
            string uriString = "font://package" + Interlocked.Increment(ref idCounter) + "/";
            this.uri = new Uri(uriString);
            this.PackUri = FontUriHelper.CreatePackUri(uriString);
            this.ValidateFontFile = validateFontFile;

            this.packageStream = new MemoryStream();
            this.package = Package.Open(this.packageStream, FileMode.Create);
            PackageStore.AddPackage(this.uri, this.package);
        }

        /// <summary>
        /// Both a failed load and a successful one go into the cache. A font that WPF rejects
        /// therefore stays null for that identifier and is never tried again. Identifiers compare
        /// equal when they have the same package, equal PackFontUri and the same simulations.
        /// </summary>
        public GlyphTypeface GetGlyphTypeface(PackFontUri packUri, StyleSimulations styleSimulations)
        {
            var uri = new WpfPackFontUri(this, packUri);
            GlyphTypefaceIdentifier identifier = new GlyphTypefaceIdentifier(uri, styleSimulations);

            GlyphTypeface glyphTypeface;
            if (!this.glyphTypefaces.TryGetValue(identifier, out glyphTypeface))
            {
                var partUri = new Uri(packUri.PartComponent, UriKind.Relative);
                // Different style simulations of one font share a single part, so the font bytes
                // are copied only the first time.
                if (!this.package.PartExists(partUri))
                {
                    using (var stream = this.package.CreatePart(partUri, "application/octet-stream").GetStream())
                    {
                        // File returns the validated file or the raw file, depending on
                        // ValidateFontFile.
                        uri.File.CopyTo(stream);
                    }
                }

                try
                {
                    // The identifier's FontUri is the WpfPackFontUri, so the GlyphTypeface's
                    // FontUri can later be cast back to reach Typeface and the font file.
                    glyphTypeface = new GlyphTypeface(identifier.FontUri, (System.Windows.Media.StyleSimulations)identifier.StyleSimulations);
                }
                catch
                {
                    glyphTypeface = null;
                }
                // Typeface and CanonicalGlyphTypeface read this value, so it must be set before
                // either is used.
                uri.SetGlyphTypeface(glyphTypeface);
                this.glyphTypefaces.Add(identifier, glyphTypeface);
            }
            return glyphTypeface;
        }


        /// <summary>
        /// Returns the Typeface built lazily by the WpfPackFontUri that GetGlyphTypeface stored as
        /// the glyph typeface's FontUri.
        /// </summary>
        public Typeface GetTypeface(PackFontUri packUri, StyleSimulations styleSimulations)
        {
            return ((WpfPackFontUri)this.GetGlyphTypeface(packUri, styleSimulations).FontUri).Typeface;
        }

        /// <summary>
        /// A closed MemoryStream reports CanWrite as false, so calling Dispose again does nothing.
        /// The package is removed from the store before it is closed.
        /// </summary>
        public void Dispose()
        {
            if (this.packageStream.CanWrite)
            {
                PackageStore.RemovePackage(this.uri);
                this.package.Close();
                this.packageStream.Close();
            }
        }
    }

    /// <summary>
    /// Pack URI for one font part that also caches per-font data. Equality is based on the owning
    /// package instance and the PackFontUri, not only on the URI text.
    /// </summary>
    internal sealed class WpfPackFontUri : Uri, IEquatable<WpfPackFontUri>
    {
        private readonly WpfFontPackage package;
        private readonly PackFontUri packUri;
        
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private bool? isCMapMacRoman;
        
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private Typeface typeface;
        
        internal GlyphTypeface GlyphTypeface { get; private set; }

        internal WpfPackFontUri(WpfFontPackage package, PackFontUri packUri)
            : base(FontUriHelper.CreatePackUri(package.PackUri, packUri.PartComponent, null))
        {
            this.package = package;
            this.packUri = packUri;
        }

        /// <summary>
        /// Looks up the character at index value in the name table's Mac Roman character array.
        /// </summary>
        public static char GetCharFromMacRomanCode(int value)
        {
            return nameTable.macintoshRomanEncodingCharacters[value];
        }

        internal PackFontUri.PackFontFile File
        {
            get { return this.package.ValidateFontFile ? packUri.ValidatedFile : packUri.File; }
        }

        /// <summary>
        /// Computed once and cached in a nullable field. It is true only when the font is a
        /// TrueTypeOpenFont with a cmap whose main subtable is platform Macintosh, encoding 0,
        /// which is Mac Roman. A font of another kind, or one with no cmap, gives false.
        /// </summary>
        internal bool IsCMapMacRoman
        {
            get
            {
                if (this.isCMapMacRoman == null)
                {
                    bool mac_roman = false;
                    var otFont = this.File.Font as TrueTypeOpenFont;
                    if (otFont != null)
                    {
                        var cmap = otFont.GetTable<cmapTable>(KnownTableTag.cmap);
                        if (cmap != null)
                        {
                            var t = cmap.MainSubtableKey;
                            mac_roman = t.platform == nameTable.PlatformID.Macintosh && t.encodingID == 0;
                        }
                    }
                    this.isCMapMacRoman = mac_roman;
                }
                return this.isCMapMacRoman.GetValueOrDefault();
            }
        }

        /// <summary>
        /// Members of WPF internal types are looked up once, when this class is first used. If a
        /// type or member is missing, or Single finds more or fewer than one match, type
        /// initialization throws and every later CreateTypeface call fails.
        /// </summary>
        private static class ReflectionHelper
        {
            private static readonly System.Reflection.MethodInfo getFontCollectionFromFileMethod =
                typeof(FontFamily).Assembly.GetType("MS.Internal.FontCache.DWriteFactory")
                .GetMethod("GetFontCollectionFromFile", 
                    System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic);

            private static readonly System.Reflection.PropertyInfo fontCollectionIndexer =
                getFontCollectionFromFileMethod.ReturnType.GetProperties(
                    System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Single(
                    p => p.Name == "Item" &&
                         p.GetIndexParameters()[0].ParameterType == typeof(uint));

            private static readonly System.Reflection.ConstructorInfo physicalFontFamilyConstructor =
                typeof(FontFamily).Assembly.GetType("MS.Internal.FontFace.PhysicalFontFamily")
                .GetConstructors(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Single();

            private static readonly System.Reflection.ConstructorInfo cachedTypefaceConstructor =
                typeof(FontFamily).Assembly.GetType("MS.Internal.FontCache.CachedTypeface")
                .GetConstructors(System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Single();

            private static readonly System.Reflection.FieldInfo cachedTypefaceField =
                typeof(Typeface).GetField("_cachedTypeface",
                    System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);

            private static readonly System.Reflection.FieldInfo firstFontFamilyField =
                typeof(FontFamily).GetField("_firstFontFamily",
                    System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);

            /// <summary>
            /// Builds a FontFamily named after the glyph typeface's first family name, with
            /// "TrueTypeSubset" as the fallback when there is no name. It loads the font collection
            /// from the font URI and takes entry 0 as the physical family. It then creates an
            /// internal CachedTypeface from the style, weight, stretch, that family and the given
            /// glyph typeface. Writing this object into the Typeface and FontFamily private fields
            /// makes the returned Typeface carry this exact glyph typeface.
            /// </summary>
            public static Typeface CreateTypeface(GlyphTypeface glyphTypeface)
            {
                FontFamily fontFamily = new FontFamily(glyphTypeface.FontUri, glyphTypeface.FamilyNames.FirstOrDefault().Value ?? "TrueTypeSubset");
                Typeface typeface = new Typeface(fontFamily, glyphTypeface.Style, glyphTypeface.Weight, glyphTypeface.Stretch);

                object fontCollection = getFontCollectionFromFileMethod.Invoke(null, new object[] { glyphTypeface.FontUri });
                object physicalFontFamily = physicalFontFamilyConstructor.Invoke(new object[]
                    {
                        fontCollectionIndexer.GetValue(fontCollection, new object[] { 0U })
                    });

                object cachedTypeface = cachedTypefaceConstructor.Invoke(new object[]
                {
                    typeface.Style,
                    typeface.Weight,
                    typeface.Stretch,
                    physicalFontFamily,
                    glyphTypeface,
                    false
                });

                cachedTypefaceField.SetValue(typeface, cachedTypeface);
                firstFontFamilyField.SetValue(fontFamily, physicalFontFamily);

                return typeface;
            }
        }

        /// <summary>
        /// Built on first access from GlyphTypeface, so SetGlyphTypeface must have stored a
        /// non-null value first.
        /// </summary>
        internal Typeface Typeface
        {
            get
            {
                if (this.typeface == null)
                {
                    this.typeface = ReflectionHelper.CreateTypeface(this.GlyphTypeface);
                }

                return this.typeface;
            }
        }

        /// <summary>
        /// Picks the canonical glyph typeface from the font file by converting WPF's
        /// StyleSimulations value to the library's own enum.
        /// </summary>
        internal CanonicalGlyphTypeface CanonicalGlyphTypeface
        {
            get
            {
                return this.File[(StyleSimulations)this.GlyphTypeface.StyleSimulations];
            }
        }

        internal void SetGlyphTypeface(GlyphTypeface value)
        {
            this.GlyphTypeface = value;
        }

        /// <summary>
        /// Uses the Uri hash of the pack URI, which is built from the package's PackUri and the
        /// part component.
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        /// <summary>
        /// Any other comparand, including a plain Uri, falls back to ordinary Uri comparison.
        /// </summary>
        public override bool Equals(object comparand)
        {
            var uri = comparand as WpfPackFontUri;
            if (uri == null)
            {
                return base.Equals(comparand);
            }

            return object.ReferenceEquals(this.package, uri.package) && this.packUri.Equals(uri.packUri);
        }

        public bool Equals(WpfPackFontUri other)
        {
            return other != null && object.ReferenceEquals(this.package, other.package) && this.packUri.Equals(other.packUri);
        }
    }
}
