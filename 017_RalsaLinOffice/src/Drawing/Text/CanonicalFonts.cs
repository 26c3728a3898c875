/*
 * Resolves font family, typeface and glyph typeface identifiers to shared canonical objects, and
 * keeps one ConcurrentCache per kind of lookup, keyed by identifier or URI. Family and typeface
 * lookups try each token of an identifier in turn. Each token reaches the font family collection
 * at its base URI, and a null URI means the system collection. The system collection is built
 * lazily, once, under a lock, from the embedded standard fonts, the provider's system directories
 * and SystemBaseUris. Setting SystemBaseUris clears only the system collection and its two
 * selected families, while Reset swaps in a new instance with empty caches.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using System.Security;

using RalsaLin.Office.Caching;
using RalsaLin.Office.Drawing.Text.Fonts;
using RalsaLin.Office.Drawing.Text.Fonts.IO;


namespace RalsaLin.Office.Drawing.Text
{
    internal sealed class CanonicalFonts
    {
        private CanonicalFonts()
        {
        }

        /// <summary>
        /// Maps a friendly identifier to its canonical identifiers, with tokenCount passed through
        /// to CreateCanonical. The comparer matches only on FamilyName and BaseUri, so identifiers
        /// equal in those two share one entry.
        /// </summary>
        private readonly ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier[]> canonicalFontFamilyIdentifiersCache =
            new ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier[]>(50, 0, 1024, 1024,
                null, FontFamilyIdentifierEqualityComparer.Instance);

        /// <summary>
        /// Single-identifier form of the cache above, using the same FamilyName and BaseUri
        /// comparer.
        /// </summary>
        private readonly ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier> canonicalFontFamilyIdentifierCache =
            new ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier>(50, 0, 1024, 1024,
                null, FontFamilyIdentifierEqualityComparer.Instance);

        private readonly ConcurrentCache<FontFamilyIdentifier, CanonicalFontFamily> canonicalFontFamilyCache =
            new ConcurrentCache<FontFamilyIdentifier, CanonicalFontFamily>(50, 0, 1024, 1024);

        private readonly ConcurrentCache<TypefaceIdentifier, CanonicalTypeface> canonicalTypefaceCache =
            new ConcurrentCache<TypefaceIdentifier, CanonicalTypeface>(50, 0, 1024, 1024);

        private readonly ConcurrentCache<GlyphTypefaceIdentifier, CanonicalGlyphTypeface> canonicalGlyphTypefaceCache =
            new ConcurrentCache<GlyphTypefaceIdentifier, CanonicalGlyphTypeface>(50, 0, 1024, 1024);

        private readonly ConcurrentCache<Uri, CanonicalFontFamilyCollection> canonicalFontFamilyCollectionCache =
            new ConcurrentCache<Uri, CanonicalFontFamilyCollection>(50, 0, 128, 128);

        /// <summary>
        /// Loaded fonts keyed by file URI. Pack font URIs never reach this cache, because GetFont
        /// reads them straight from their file.
        /// </summary>
        private readonly ConcurrentCache<Uri, Font> fontCache =
            new ConcurrentCache<Uri, Font>(50, 0, int.MaxValue, 1024);

        /// <summary>
        /// GetFontFiles and GetFontFile pick one of these two containers by the isAssembly flag
        /// that FontUriHelper.IsEnumerable returns for a URI.
        /// </summary>
        private readonly FontFileContainer fileLocalFontFileContainer = new FileLocalFontFileContainer();
        private readonly FontFileContainer packApplicationFontFileContainer = new PackApplicationFontFileContainer();

        /// <summary>
        /// Guards building and clearing the three system fields, so a reset cannot interleave with
        /// a build.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly object lockObj = new object();

        /// <summary>
        /// Every static entry point reads this field, so after Reset later calls work on fresh
        /// caches. Volatile makes the replacement visible to other threads.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile CanonicalFonts instance = new CanonicalFonts();

        /// <summary>
        /// Static, so it survives Reset and is read again each time a system collection is built.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile Uri[] systemBaseUris = Empty<Uri>.Array;

        public static Uri[] SystemBaseUris
        {
            get
            {
                return systemBaseUris;
            }

            // Each URI must be non-null and enumerable. If one fails, the exception leaves the old
            // array and the current system collection untouched. The array is stored as passed,
            // and null becomes an empty array.
            set
            {
                if (value != null)
                {
                    foreach (Uri uri in value)
                    {
                        if (uri == null)
                        {
                            throw new ArgumentException("System base URI is null.");
                        }

                        if (!FontUriHelper.IsEnumerable(uri))
                        {
                            throw new ArgumentException(Messages.SystemBaseUriIsNotEnumerable(uri));
                        }
                    }

                    systemBaseUris = value;
                }
                else
                {
                    systemBaseUris = Empty<Uri>.Array;
                }

                // Clears the cached system collection so the next access rebuilds it from the new
                // URIs.
                instance.ResetSystem();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalFontFamilyCollection systemFontFamilies;

        /// <summary>
        /// Every read goes through InitializeSystem, so the first caller pays for building the
        /// collection.
        /// </summary>
        private CanonicalFontFamilyCollection SystemFontFamilies
        {
            get
            {
                this.InitializeSystem();
                return this.systemFontFamilies;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalFontFamily nullFontFamily = null;

        private CanonicalFontFamily NullFontFamilyInstance
        {
            get
            {
                this.InitializeSystem();
                return this.nullFontFamily;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static CanonicalFontFamily NullFontFamily
        {
            get
            {
                return instance.NullFontFamilyInstance;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalFontFamily defaultFallbackFontFamily;

        private CanonicalFontFamily DefaultFallbackFontFamilyInstance
        {
            get
            {
                this.InitializeSystem();
                return this.defaultFallbackFontFamily;
            }
        }

        public static CanonicalFontFamily DefaultFallbackFontFamily
        {
            get
            {
                return instance.DefaultFallbackFontFamilyInstance;
            }
        }

        /// <summary>
        /// Uses double-checked locking: the unlocked null test keeps later calls cheap, and the
        /// test inside the lock stops two threads from both building.
        /// </summary>
        private void InitializeSystem()
        {
            if (this.systemFontFamilies != null)
            {
                return;
            }

            lock (this.lockObj)
            {
                if (this.systemFontFamilies == null)
                {
                    // Capacity 2 + n covers the embedded fonts plus one directory per base URI.
                    // The embedded StandardFonts folder always comes first.
                    List<FontDirectory> dirs = new List<FontDirectory>(2 + systemBaseUris.Length)
                        {
                            // Built-in fonts embedded in this assembly
                            GetAssemblyFontFiles(typeof(CanonicalFonts).Assembly, "StandardFonts/")
                        };

                    SystemFontsProvider systemFontsProvider = SystemFontsProvider.Create();
                    dirs.AddRange(systemFontsProvider.GetDirectories());

                    foreach (Uri uri in systemBaseUris)
                    {
                        dirs.Add(this.GetFontFiles(uri));
                    }

                    // A count of 1 means the provider gave no directories and no base URIs were
                    // set. In that case the current directory is added, or the application
                    // assembly when no directory is available or reading it throws
                    // SecurityException.
                    if (dirs.Count == 1)
                    {
                        try
                        {
                            string directory = SystemFallbackFontsProvider.GetCurrentDirectory();

                            if (directory != null)
                            {
                                // Current folder and deep nested fonts related to execution context
                                dirs.Add(new FontDirectory(UriHelper.CreateFileUri(directory), Empty<FontFile>.Array));
                            }
                            else
                            {
                                // Empty location refers to application folder related to deployment context
                                dirs.Add(GetAssemblyFontFiles(PackApplicationFontFileContainer.ApplicationAssembly, string.Empty));
                            }
                        }
                        catch (SecurityException)
                        {
                            // Empty location refers to application folder related to deployment context
                            dirs.Add(GetAssemblyFontFiles(PackApplicationFontFileContainer.ApplicationAssembly, string.Empty));
                        }
                    }

                    // Both special families are picked from the finished collection.
                    // systemFontFamilies is assigned last because its non-null value is what marks
                    // the build as done.
                    CanonicalFontFamilyCollection tmp = new CanonicalFontFamilyCollection(dirs);
                    this.nullFontFamily = systemFontsProvider.SelectNullFontFamily(tmp);
                    this.defaultFallbackFontFamily = systemFontsProvider.SelectDefaultFallbackFontFamily(tmp);
                    this.systemFontFamilies = tmp;
                }
            }
        }

        /// <summary>
        /// Clears only the system fields. Entries already held in the identifier, family, typeface
        /// and font caches of this instance stay in place.
        /// </summary>
        private void ResetSystem()
        {
            lock (this.lockObj)
            {
                this.systemFontFamilies = null;
                this.nullFontFamily = null;
                this.defaultFallbackFontFamily = null;
            }
        }

        /// <summary>
        /// Drops every cache at once by replacing the instance. systemBaseUris is static, so it
        /// carries over.
        /// </summary>
        public static void Reset()
        {
            instance = new CanonicalFonts();
        }

        internal static FontFamilyIdentifier[] GetCanonicalFontFamilyIdentifiers(FontFamilyIdentifier friendlyId, int tokenCount)
        {
            return instance.canonicalFontFamilyIdentifiersCache.GetOrAdd(friendlyId, FontFamilyIdentifier.CreateCanonical, tokenCount);
        }

        internal static FontFamilyIdentifier GetCanonicalFontFamilyIdentifier(FontFamilyIdentifier normalizedId)
        {
            return instance.canonicalFontFamilyIdentifierCache.GetOrAdd(normalizedId, FontFamilyIdentifier.CreateCanonical);
        }

        /// <summary>
        /// Chain: family cache, then FindCanonicalFontFamily, then a Normal-axes typeface search
        /// per token, and the result is that typeface's family.
        /// </summary>
        internal static CanonicalFontFamily GetCanonicalFontFamily(FontFamilyIdentifier canonicalizedFriendlyId)
        {
            return instance.canonicalFontFamilyCache.GetOrAdd(canonicalizedFriendlyId, FindCanonicalFontFamily);
        }

        internal static CanonicalTypeface GetCanonicalTypeface(TypefaceIdentifier canonicalizedTypefaceId)
        {
            return instance.canonicalTypefaceCache.GetOrAdd(canonicalizedTypefaceId, FindCanonicalTypeface);
        }

        internal static CanonicalGlyphTypeface GetCanonicalGlyphTypeface(GlyphTypefaceIdentifier glyphTypefaceId)
        {
            return instance.canonicalGlyphTypefaceCache.GetOrAdd(glyphTypefaceId, FindCanonicalGlyphTypeface);
        }

        /// <summary>
        /// With isSystem the location is ignored and the system collection is listed. Otherwise
        /// GetFontLocation resolves the location and may rewrite it through ref. The rewritten
        /// location goes into every friendly identifier, and a missing or failed collection yields
        /// an empty array.
        /// </summary>
        public static TFontFamily[] GetFontFamilies<TFontFamily>(
            Uri baseUri, string location, bool isSystem, Func<FontFamilyIdentifier, CanonicalFontFamily, TFontFamily> fontFamilyCreator)
            where TFontFamily : IFontFamily
        {
            CanonicalFontFamilyCollection collection = instance.GetCanonicalFontFamilyCollection(
                isSystem ? null : FontUriHelper.GetFontLocation(baseUri, ref location));

            if (collection == null)
            {
                return Empty<TFontFamily>.Array;
            }

            TFontFamily[] families = new TFontFamily[collection.Count];

            int index = 0;

            foreach (CanonicalFontFamily canonicalFontFamily in collection)
            {
                // Make sure the public-facing family is aligned to the incoming baseUri.
                families[index++] = fontFamilyCreator.Invoke(
                    FontFamilyIdentifier.CreateFriendly(baseUri, canonicalFontFamily.Id.FamilyName, location), canonicalFontFamily);
            }

            return families;
        }

        /// <summary>
        /// A null location selects the system collection. A FontDirectory that is already known is
        /// passed to the factory so it does not list the files again.
        /// </summary>
        private CanonicalFontFamilyCollection GetCanonicalFontFamilyCollection(
            Uri fontLocation, FontDirectory fontDirectory = null)
        {
            return fontLocation != null
                ? this.canonicalFontFamilyCollectionCache.GetOrAdd(
                    fontLocation, FindCanonicalFontFamilyCollection, fontDirectory)
                : this.SystemFontFamilies;
        }

        /// <summary>
        /// Lazy iterator, so no font loads until it is enumerated. Files that fail to load are
        /// skipped, faces of Unknown format are dropped, and a collection font yields each usable
        /// face in index order.
        /// </summary>
        internal static IEnumerable<Font> GetFonts(IEnumerable<FontFile> fontFiles)
        {
            foreach (FontFile fontFile in fontFiles)
            {
                Font font = GetFont(fontFile.Uri, fontFile);

                if (font == null)
                {
                    continue;
                }

                if (font.IsCollection)
                {
                    CollectionGlyphFont collectionGlyphFont = (CollectionGlyphFont)font;

                    for (int fontIndex = 0, fontCount = collectionGlyphFont.FontCount; fontIndex < fontCount; fontIndex++)
                    {
                        font = collectionGlyphFont[fontIndex];

                        if (font.Format == FontFormat.Unknown)
                        {
                            continue;
                        }

                        yield return font;
                    }
                }
                else
                {
                    if (font.Format == FontFormat.Unknown)
                    {
                        continue;
                    }

                    yield return font;
                }
            }
        }

        /// <summary>
        /// fontFile is used only when the cache creates a new entry, and it lets FindFont skip
        /// resolving the URI again.
        /// </summary>
        private static Font GetFont(Uri fontUri, FontFile fontFile = null)
        {
            return fontUri is PackFontUri packFontUri
                ? packFontUri.File.Font
                : instance.fontCache.GetOrAdd(fontUri, FindFont, fontFile);
        }

        /// <summary>
        /// Builds a pack application URI from the assembly's identity and the path inside it, then
        /// lists the font files there.
        /// </summary>
        internal static FontDirectory GetAssemblyFontFiles(Assembly assembly, string path)
        {
            return instance.GetFontFiles(FontUriHelper.CreatePackApplicationUri(AssemblyIdentifier.FromAssembly(assembly).ToPartComponent(path)));
        }

        /// <summary>
        /// Returns null for URIs that are not enumerable.
        /// </summary>
        private FontDirectory GetFontFiles(Uri uri)
        {
            bool isAssembly;
            string authority;

            if (!FontUriHelper.IsEnumerable(uri, out isAssembly, out authority))
            {
                return null;
            }

            return (isAssembly ? this.fileLocalFontFileContainer : this.packApplicationFontFileContainer).GetFiles(authority);
        }

        /// <summary>
        /// A URI that is not enumerable is treated as a single loose file, but only when its
        /// extension is supported; otherwise the result is null.
        /// </summary>
        private FontFile GetFontFile(Uri uri)
        {
            bool isAssembly;
            string authority;

            if (!FontUriHelper.IsEnumerable(uri, out isAssembly, out authority))
            {
                return FontFileContainer.IsSupportedExtension(uri.LocalPath)
                    ? new GenericFontFile(uri)
                    : null;
            }

            return (isAssembly ? this.fileLocalFontFileContainer : this.packApplicationFontFileContainer).GetFile(authority);
        }

        /// <summary>
        /// Tokens are tried in order until one gives a family. For example, with tokens A and B
        /// where A is unresolved, A yields null and B is searched. If no token matches, the result
        /// is null.
        /// </summary>
        private static CanonicalFontFamily FindCanonicalFontFamily(FontFamilyIdentifier canonicalizedFriendlyId, object a)
        {
            CanonicalFontFamily result = null;

            for (int tokenIndex = 0, tokenCount = canonicalizedFriendlyId.Count; result == null && tokenIndex < tokenCount; tokenIndex++)
            {
                result = FindCanonicalTypeface(canonicalizedFriendlyId[tokenIndex], TypefaceAxes.Normal)?.FontFamily;
            }

            return result;
        }

        /// <summary>
        /// Same first-match search as FindCanonicalFontFamily, but it keeps the requested axes
        /// instead of Normal.
        /// </summary>
        private static CanonicalTypeface FindCanonicalTypeface(TypefaceIdentifier canonicalizedTypefaceId, object a)
        {
            CanonicalTypeface result = null;

            FontFamilyIdentifier friendlyId = canonicalizedTypefaceId.FontFamilyId;

            for (int fschTokenIndex = 0, fschTokenCount = friendlyId.Count; result == null && fschTokenIndex < fschTokenCount; fschTokenIndex++)
            {
                result = FindCanonicalTypeface(friendlyId[fschTokenIndex], canonicalizedTypefaceId.Axes);
            }

            return result;
        }

        /// <summary>
        /// Unresolved identifiers return null without any lookup. A resolved one searches the
        /// collection at its BaseUri, which may be missing and then also gives null.
        /// </summary>
        internal static CanonicalTypeface FindCanonicalTypeface(FontFamilyIdentifier canonicalId, TypefaceAxes typefaceAxes)
        {
            return canonicalId.IsResolved
                ? instance.GetCanonicalFontFamilyCollection(canonicalId.BaseUri)?.FindClosestTypeface(canonicalId.FamilyName, typefaceAxes)
                : null;
        }

        /// <summary>
        /// The face index picks one face from a collection file and is ignored for a single-font
        /// file. Missing files and Unknown formats throw FormatException, unlike FindFont, which
        /// returns null.
        /// </summary>
        private static CanonicalGlyphTypeface FindCanonicalGlyphTypeface(GlyphTypefaceIdentifier glyphTypefaceIdentifier, object a)
        {
            int index;
            Uri fontUri = glyphTypefaceIdentifier.GetFontUriAndFaceIndex(out index);

            Font collectionFont = GetFont(fontUri) ?? throw new FormatException(Messages.UnableToLocateFile(fontUri));

            Font font = collectionFont.IsCollection ? ((CollectionGlyphFont)collectionFont)[index] : collectionFont;

            if (font.Format == FontFormat.Unknown)
            {
                throw new FormatException(Messages.UnknownFontFormat(fontUri));
            }

            CanonicalGlyphTypeface result = new CanonicalGlyphTypeface(glyphTypefaceIdentifier, -1, (GlyphFont)font);

            // Close the file so we don't block reloads trying to read the info again
            font.File.KeepOpen = false;

            return result;
        }

        /// <summary>
        /// Relative locations are resolved against the system collection's FolderUri, which builds
        /// the system collection if it is not built yet.
        /// </summary>
        private static CanonicalFontFamilyCollection FindCanonicalFontFamilyCollection(Uri fontLocation, FontDirectory fontDirectory)
        {
            if (!fontLocation.IsAbsoluteUri)
            {
                fontLocation = new Uri(instance.SystemFontFamilies.FolderUri, fontLocation);
            }

            try
            {
                if (fontDirectory == null)
                {
                    fontDirectory = instance.GetFontFiles(fontLocation);
                }

                if (fontDirectory == null)
                {
                    return null;
                }

                // When the listing reports a different URI, for example a subfolder that resolves
                // to its parent directory, the work is delegated to the cache under the
                // directory's own URI. All locations that resolve there then share one collection.
                if (fontLocation != fontDirectory.Uri)
                {
                    return instance.GetCanonicalFontFamilyCollection(fontDirectory.Uri, fontDirectory);
                }

                return new CanonicalFontFamilyCollection(new FontDirectory[1] { fontDirectory });
            }
            catch (Exception ex)
            {
                // Exceptions for which IsCritical is true are rethrown. Any other failure means
                // the location has no fonts.
                if (ex.IsCritical())
                {
                    throw;
                }

                return null;
            }
        }

        /// <summary>
        /// Uses the same redirect as FindCanonicalFontFamilyCollection: a file whose URI differs
        /// from the requested one is loaded through the cache under its own URI. Non-critical
        /// failures return null.
        /// </summary>
        private static Font FindFont(Uri fontUri, FontFile fontFile)
        {
            try
            {
                if (fontFile == null)
                {
                    fontFile = instance.GetFontFile(fontUri);
                }

                if (fontFile == null)
                {
                    return null;
                }

                if (fontUri != fontFile.Uri)
                {
                    return GetFont(fontFile.Uri, fontFile);
                }

                return FontSerializerProvider.Deserialize(fontFile);
            }
            catch (Exception ex)
            {
                if (ex.IsCritical())
                {
                    throw;
                }

                return null;
            }
        }

        /// <summary>
        /// Compares identifiers by FamilyName and BaseUri only, ignoring anything else they hold.
        /// </summary>
        private sealed class FontFamilyIdentifierEqualityComparer : IEqualityComparer<FontFamilyIdentifier>
        {
            private FontFamilyIdentifierEqualityComparer()
            {
            }

            public bool Equals(FontFamilyIdentifier x, FontFamilyIdentifier y)
            {
                return x.FamilyName == y.FamilyName
                    && x.BaseUri == y.BaseUri;
            }

            /// <summary>
            /// The hash starts at 1 and mixes in BaseUri and then FamilyName, skipping either part
            /// when it is null. Equal pairs give equal hashes, which matches Equals.
            /// </summary>
            public int GetHashCode(FontFamilyIdentifier obj)
            {
                int hc = 1;

                if (obj.BaseUri != null)
                {
                    hc += Hash.Multiply(obj.BaseUri.GetHashCode());
                }

                if (obj.FamilyName != null)
                {
                    hc = Hash.Multiply(hc) + obj.FamilyName.GetHashCode();
                }

                return Hash.Scramble(hc);
            }

            public static readonly FontFamilyIdentifierEqualityComparer Instance = new FontFamilyIdentifierEqualityComparer();
        }

        #region Implementation.

        #region CanonicalFontFamilyCollection properties

        /// <summary>
        /// Each of these system accessors goes through SystemFontFamilies, so the first one called
        /// builds the system collection.
        /// </summary>
        internal static CanonicalCompositeFontFamily[] CanonicalSystemStandardDeviceFontFamilies
        {
            get
            {
                return instance.SystemFontFamilies.standardDeviceFontFamilies;
            }
        }

        #endregion // CanonicalFontFamilyCollection properties

        #region CanonicalFontFamilyCollection methods

        internal static CanonicalCompositeTypeface GetCanonicalSystemStandardDeviceFont(string deviceFontName)
        {
            return instance.SystemFontFamilies.GetStandardDeviceFont(deviceFontName);
        }

        internal static CanonicalGlyphTypeface GetCanonicalSystemTypefaceByPostScriptName(
            string postScriptName, StyleSimulations styleSimulations = StyleSimulations.None)
        {
            return instance.SystemFontFamilies.GetTypefaceByPostScriptName(postScriptName, styleSimulations);
        }

        #endregion // CanonicalFontFamilyCollection methods

        #endregion
    }
}
