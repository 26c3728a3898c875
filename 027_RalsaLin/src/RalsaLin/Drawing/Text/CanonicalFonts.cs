/*
 * Resolves font identifiers to shared canonical font family, typeface, glyph typeface and family
 * collection objects, memoizing each lookup in per-instance concurrent caches that belong to one
 * static instance. The system collection is built lazily under a lock, from the built-in assembly
 * fonts, the provider's directories and any configured base URIs, plus a fallback directory when
 * only the built-in fonts were found. Lookups chain downward: a family resolves through its
 * typefaces, a typeface through the family collection at its base URI, and a glyph typeface
 * through cached Font objects loaded from font files. Setting SystemBaseUris or calling Reset
 * replaces the instance, which discards every cache and the system collection together.
 */
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Caching;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Drawing.Text.Fonts.IO;
using System;
using System.Diagnostics;
using System.Reflection;
using System.Security;

namespace RalsaLin.Drawing.Text
{
    internal sealed class CanonicalFonts
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile Uri[] systemBaseUris = Empty<Uri>.Array;

        public static Uri[] SystemBaseUris
        {
            get { return systemBaseUris; }
            set
            {
                if (value != null)
                {
                    // Every element is checked before anything is assigned, so if any entry is
                    // null or not enumerable the previous array stays in place and Reset does not
                    // run.
                    foreach (var item in value)
                    {
                        if (item == null)
                        {
                            throw new ArgumentException("System base URI is null.");
                        }
                        else if (!FontUriHelper.IsEnumerable(item))
                        {
                            throw new ArgumentException(Messages.SystemBaseUriIsNotEnumerable(item));
                        }
                    }

                    systemBaseUris = value;
                }
                else
                {
                    systemBaseUris = Empty<Uri>.Array;
                }
                // This swaps in a fresh instance, so no per-instance cache keeps entries
                // built against the old base URIs.
                Reset();
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile CanonicalFonts instance = new CanonicalFonts();

        /// <summary>
        /// Two identifiers are equal when both FamilyName and BaseUri are equal; only the two
        /// identifier caches use this comparer, while the other caches use the key type's own
        /// equality.
        /// </summary>
        private sealed class FontFamilyIdentifierEqualityComparer : IEqualityComparer<FontFamilyIdentifier>
        {
            private FontFamilyIdentifierEqualityComparer()
            {
            }

            public bool Equals(FontFamilyIdentifier x, FontFamilyIdentifier y)
            {
                return x.FamilyName == y.FamilyName && x.BaseUri == y.BaseUri;
            }

            public int GetHashCode(FontFamilyIdentifier obj)
            {
                // Hashing starts at 1 and skips null parts, so an identifier with both parts null
                // hashes to Scramble(1); the BaseUri is mixed in before the FamilyName, so the
                // order of the two matters.
                var hash = 1;
                if (obj.BaseUri != null)
                {
                    hash += Hash.Multiply(obj.BaseUri.GetHashCode());
                }

                if (obj.FamilyName != null)
                {
                    hash = (Hash.Multiply(hash) + obj.FamilyName.GetHashCode());
                }

                return Hash.Scramble(hash);
            }

            public static readonly FontFamilyIdentifierEqualityComparer Instance = new FontFamilyIdentifierEqualityComparer();
        }

        /// <summary>
        /// The first two caches are keyed by FamilyName and BaseUri through the custom comparer.
        /// </summary>
        private readonly ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier[]> canonicalFontFamilyIdentifiersCache = new ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier[]>(50, 0, 1024, 1024, null, FontFamilyIdentifierEqualityComparer.Instance);
        private readonly ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier> canonicalFontFamilyIdentifierCache = new ConcurrentCache<FontFamilyIdentifier, FontFamilyIdentifier>(50, 0, 1024, 1024, null, FontFamilyIdentifierEqualityComparer.Instance);
        private readonly ConcurrentCache<FontFamilyIdentifier, CanonicalFontFamily> canonicalFontFamilyCache = new ConcurrentCache<FontFamilyIdentifier, CanonicalFontFamily>(50, 0, 1024, 1024);
        private readonly ConcurrentCache<TypefaceIdentifier, CanonicalTypeface> canonicalTypefaceCache = new ConcurrentCache<TypefaceIdentifier, CanonicalTypeface>(50, 0, 1024, 1024);
        private readonly ConcurrentCache<GlyphTypefaceIdentifier, CanonicalGlyphTypeface> canonicalGlyphTypefaceCache = new ConcurrentCache<GlyphTypefaceIdentifier, CanonicalGlyphTypeface>(50, 0, 1024, 1024);
        private readonly ConcurrentCache<Uri, CanonicalFontFamilyCollection> canonicalFontFamilyCollectionCache = new ConcurrentCache<Uri, CanonicalFontFamilyCollection>(50, 0, 128, 128);
        private readonly ConcurrentCache<Uri, Font> fontCache = new ConcurrentCache<Uri, Font>(50, 0, int.MaxValue, 1024);
        /// <summary>
        /// GetFontFiles and GetFontFile choose between these two containers: file paths go to the
        /// file-local one, and everything else goes to the pack application one.
        /// </summary>
        private readonly FontFileContainer fileLocalFontFileContainer = new FileLocalFontFileContainer();
        private readonly FontFileContainer packApplicationFontFileContainer = new PackApplicationFontFileContainer();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalFontFamilyCollection systemFontFamilies;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalFontFamily nullFontFamily, defaultFallbackFontFamily;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly object lockObj = new object();

        /// <summary>
        /// Instances are created only by the static field initializer and by Reset.
        /// </summary>
        private CanonicalFonts()
        {
        }

        private CanonicalFontFamilyCollection SystemFontFamilies
        {
            get
            {
                // Each of these getters builds the system collection on first use, so callers
                // never see the fields before they are initialized.
                InitializeSystem();
                return systemFontFamilies;
            }
        }

        private CanonicalFontFamily NullFontFamilyInstance
        {
            get
            {
                InitializeSystem();
                return nullFontFamily;
            }
        }

        private CanonicalFontFamily DefaultFallbackFontFamilyInstance
        {
            get
            {
                InitializeSystem();
                return defaultFallbackFontFamily;
            }
        }

        internal static CanonicalFontFamily NullFontFamily
        {
            get { return instance.NullFontFamilyInstance; }
        }

        public static CanonicalFontFamily DefaultFallbackFontFamily
        {
            get { return instance.DefaultFallbackFontFamilyInstance; }
        }

        private void InitializeSystem()
        {
            // The second check inside the lock is needed because another thread may have built the
            // collection while this one was waiting, and building it twice would enumerate every
            // directory again.
            if (systemFontFamilies == null)
            {
                lock (lockObj)
                {
                    if (systemFontFamilies == null)
                    {
                        // The list starts with the built-in fonts, then the provider's
                        // directories, then one entry for each configured base URI.
                        var directories = new List<FontDirectory>(2 + systemBaseUris.Length);

                        // first try built in Fonts
                        directories.Add(GetAssemblyFontFiles(typeof(CanonicalFonts).Assembly, "StandardFonts/"));

                        SystemFontsProvider systemFontsProvider = SystemFontsProvider.Create();
                        directories.AddRange(systemFontsProvider.GetDirectories());

                        foreach (var uri in systemBaseUris)
                        {
                            directories.Add(GetFontFiles(uri));
                        }

                        // A count of 1 means only the built-in directory was added: the provider
                        // returned no directories and no base URIs are set. In that case the
                        // current directory is used, or the application assembly's resources if no
                        // path is available or reading it throws SecurityException.
                        if (directories.Count == 1)
                        {
                            try
                            {
                                var path = SystemFallbackFontsProvider.GetCurrentDirectory();
                                if (path != null)
                                {
                                    // The directory is enumerated so that its files are
                                    // added to the directory list.
                                    directories.Add(GetFontFiles(UriHelper.CreateFileUri(path)));
                                }
                                else
                                {
                                    // if the path is not present, try to get the application resources
                                    directories.Add(GetAssemblyFontFiles(PackApplicationFontFileContainer.ApplicationAssembly, string.Empty));
                                }
                            }
                            catch (SecurityException)
                            {
                                // if the path cannot be read, try to get the application resources
                                directories.Add(GetAssemblyFontFiles(PackApplicationFontFileContainer.ApplicationAssembly, string.Empty));
                            }
                        }

                        // The null and default fallback families are selected from the finished
                        // collection, so the collection must be built before those two calls.
                        var collection = new CanonicalFontFamilyCollection(directories);
                        nullFontFamily = systemFontsProvider.SelectNullFontFamily(collection);
                        defaultFallbackFontFamily = systemFontsProvider.SelectDefaultFallbackFontFamily(collection);
                        systemFontFamilies = collection;
                    }
                }
            }
        }

        private void ResetSystem()
        {
            lock (lockObj)
            {
                systemFontFamilies = null;
                nullFontFamily = null;
                defaultFallbackFontFamily = null;
            }
        }

        /// <summary>
        /// The old instance's caches and system collection are dropped; the new instance rebuilds
        /// everything lazily on the next access.
        /// </summary>
        public static void Reset()
        {
            instance = new CanonicalFonts();
        }

        internal static FontFamilyIdentifier[] GetCanonicalFontFamilyIdentifiers(FontFamilyIdentifier friendlyId, int tokenCount)
        {
            // The cache key is friendlyId alone, so tokenCount only affects the first computation
            // for a given identifier; later calls return that cached array.
            return instance.canonicalFontFamilyIdentifiersCache.GetOrAdd(friendlyId, FontFamilyIdentifier.CreateCanonical, tokenCount);
        }

        internal static FontFamilyIdentifier GetCanonicalFontFamilyIdentifier(FontFamilyIdentifier normalizedId)
        {
            return instance.canonicalFontFamilyIdentifierCache.GetOrAdd<object>(normalizedId, FontFamilyIdentifier.CreateCanonical, null);
        }

        internal static CanonicalFontFamily GetCanonicalFontFamily(FontFamilyIdentifier canonicalizedFriendlyId)
        {
            return instance.canonicalFontFamilyCache.GetOrAdd<object>(canonicalizedFriendlyId, FindCanonicalFontFamily, null);
        }

        internal static CanonicalTypeface GetCanonicalTypeface(TypefaceIdentifier canonicalizedTypefaceId)
        {
            return instance.canonicalTypefaceCache.GetOrAdd<object>(canonicalizedTypefaceId, FindCanonicalTypeface, null);
        }

        internal static CanonicalGlyphTypeface GetCanonicalGlyphTypeface(GlyphTypefaceIdentifier glyphTypefaceId)
        {
            return instance.canonicalGlyphTypefaceCache.GetOrAdd<object>(glyphTypefaceId, FindCanonicalGlyphTypeface, null);
        }

        [SuppressMessage("Microsoft.Policy", "CA1006:DoNotNestGenericTypesInMemberSignatures", Justification = "Reviewed.")]
        public static TFontFamily[] GetFontFamilies<TFontFamily>(Uri baseUri, string location, bool isSystem, Func<FontFamilyIdentifier, CanonicalFontFamily, TFontFamily> fontFamilyCreator)
            where TFontFamily : IFontFamily
        {
            // A system request passes a null location, which selects the system collection.
            // Otherwise GetFontLocation may rewrite location through ref, and the rewritten value
            // is the one used for each friendly identifier below.
            var collection = instance.GetCanonicalFontFamilyCollection(isSystem ? null : FontUriHelper.GetFontLocation(baseUri, ref location));
            if (collection == null)
            {
                return Empty<TFontFamily>.Array;
            }

            // The array is sized from Count and filled by enumeration, so both must agree on the
            // number of families.
            var outputs = new TFontFamily[collection.Count];
            var i = 0;

            foreach (var canonicalFontFamily in collection)
            {
                // Each friendly identifier pairs the caller's baseUri and location with the family
                // name of the canonical family.
                outputs[i++] = fontFamilyCreator(FontFamilyIdentifier.CreateFriendly(baseUri, canonicalFontFamily.Id.FamilyName, location), canonicalFontFamily);
            }

            return outputs;
        }

        private CanonicalFontFamilyCollection GetCanonicalFontFamilyCollection(Uri fontLocation, FontDirectory fontDirectory = null)
        {
            // A null location means the system collection. fontDirectory is passed to the factory
            // only, so it is used only on a cache miss.
            return fontLocation != null
                ? canonicalFontFamilyCollectionCache.GetOrAdd(fontLocation, FindCanonicalFontFamilyCollection, fontDirectory)
                : SystemFontFamilies;
        }

        /// <summary>
        /// Yields lazily. A file whose font fails to load (null) is skipped, a collection file
        /// expands into each of its faces, and faces with an unrecognized format are dropped; for
        /// example, a collection of 3 faces with one unrecognized face yields 2 fonts.
        /// </summary>
        internal static IEnumerable<Font> GetFonts(IEnumerable<FontFile> fontFiles)
        {
            foreach (var fontFile in fontFiles)
            {
                var font = GetFont(fontFile.Uri, fontFile);
                if (font == null)
                {
                    continue;
                }

                if (font.IsCollection)
                {
                    var collectionFont = (CollectionGlyphFont)font;
                    for (var i = 0; i < collectionFont.FontCount; ++i)
                    {
                        font = collectionFont[i];
                        if (font.Format == GlyphFontFormat.Unrecognized)
                        {
                            continue;
                        }

                        yield return font;
                    }
                }
                else if (font.Format != GlyphFontFormat.Unrecognized)
                {
                    yield return font;
                }
            }
        }

        private static Font GetFont(Uri fontUri, FontFile fontFile = null)
        {
            var packFontUri = fontUri as PackFontUri;
            // A PackFontUri already carries its file, so its Font is read directly and does not go
            // through fontCache.
            return packFontUri != null ? packFontUri.File.Font : instance.fontCache.GetOrAdd(fontUri, FindFont, fontFile);
        }

        internal static FontDirectory GetAssemblyFontFiles(Assembly assembly, string path)
        {
            // Assembly resources are addressed through a pack application URI built from the
            // assembly's identifier and the part path, such as "StandardFonts/" for the built-in
            // fonts.
            return (instance.GetFontFiles(FontUriHelper.CreatePackApplicationUri(AssemblyIdentifier.FromAssembly(assembly).ToPartComponent(path))));
        }

        private FontDirectory GetFontFiles(Uri uri)
        {
            bool isFileContainer;
            string fontFileContainerPath;

            // Returns null for a URI that cannot be enumerated.
            return FontUriHelper.IsEnumerable(uri, out isFileContainer, out fontFileContainerPath)
                ? (isFileContainer ? fileLocalFontFileContainer : packApplicationFontFileContainer).GetFiles(fontFileContainerPath)
                : null;
        }

        private FontFile GetFontFile(Uri uri)
        {
            bool isFileContainer;
            string fontFileContainerPath;
            // Unlike GetFontFiles, a URI that cannot be enumerated still yields a GenericFontFile
            // when its local path has a supported extension.
            return FontUriHelper.IsEnumerable(uri, out isFileContainer, out fontFileContainerPath) ? (isFileContainer ? fileLocalFontFileContainer : packApplicationFontFileContainer).GetFile(fontFileContainerPath)
                : FontFileContainer.IsSupportedExtension(uri.LocalPath) ? new GenericFontFile(uri) : null;
        }

        private static CanonicalFontFamily FindCanonicalFontFamily(FontFamilyIdentifier canonicalizedFriendlyId, object a)
        {
            CanonicalFontFamily canonicalFontFamily = null;

            // Each identifier in the list is tried in order with Normal axes; the first one that
            // resolves to a typeface supplies the family, and null is returned if none resolves.
            for (int i = 0, c = canonicalizedFriendlyId.Count; canonicalFontFamily == null && i < c; i++)
            {
                canonicalFontFamily = FindCanonicalTypeface(canonicalizedFriendlyId[i], TypefaceAxes.Normal)?.FontFamily;
            }

            return canonicalFontFamily;
        }

        private static CanonicalTypeface FindCanonicalTypeface(TypefaceIdentifier canonicalizedTypefaceId, object a)
        {
            CanonicalTypeface canonicalTypeface = null;

            var ffi = canonicalizedTypefaceId.FontFamilyId;
            // As for families, the family identifiers are tried in order, here with the requested
            // axes, and the first typeface found wins.
            for (int i = 0, c = ffi.Count; canonicalTypeface == null && i < c; i++)
            {
                canonicalTypeface = FindCanonicalTypeface(ffi[i], canonicalizedTypefaceId.Axes);
            }

            return canonicalTypeface;
        }

        internal static CanonicalTypeface FindCanonicalTypeface(FontFamilyIdentifier canonicalId, TypefaceAxes typefaceAxes)
        {
            // An unresolved identifier returns null without touching any collection, and the ?.
            // operator also gives null when no collection exists at the base URI.
            return canonicalId.IsResolved ? instance.GetCanonicalFontFamilyCollection(canonicalId.BaseUri)?.FindClosestTypeface(canonicalId.FamilyName, typefaceAxes) : null;
        }

        private static CanonicalGlyphTypeface FindCanonicalGlyphTypeface(GlyphTypefaceIdentifier glyphTypefaceIdentifier, object a)
        {
            int faceIndex;
            // faceIndex is used only when the font turns out to be a collection.
            var uri = glyphTypefaceIdentifier.GetFontUriAndFaceIndex(out faceIndex);
            // A missing or unloadable file surfaces as FormatException rather than as a null glyph
            // typeface.
            var font = GetFont(uri) ?? throw new FormatException(Messages.UnableToLocateFile(uri));
            if (font.IsCollection)
            {
                font = ((CollectionGlyphFont)font)[faceIndex];
            }

            if (font.Format == GlyphFontFormat.Unrecognized)
            {
                throw new FormatException(Messages.UnknownFontFormat(uri));
            }

            var canonicalGlyphTypeface = new CanonicalGlyphTypeface(glyphTypefaceIdentifier, -1, (GlyphFont)font);
            // KeepOpen is cleared only after the glyph typeface has been built from the font.
            font.File.KeepOpen = false;

            return canonicalGlyphTypeface;
        }

        private static CanonicalFontFamilyCollection FindCanonicalFontFamilyCollection(Uri fontLocation, FontDirectory fontDirectory)
        {
            // A relative location is resolved against the system collection's folder, which builds
            // the system collection if it does not exist yet.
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

                // When the directory found has a different URI from the requested location, the
                // lookup recurses through the cache keyed by the directory URI. Every location
                // that maps to one directory then shares one collection, and passing fontDirectory
                // along avoids enumerating it again.
                return fontDirectory == null
                    ? null
                    : fontLocation == fontDirectory.Uri
                        ? new CanonicalFontFamilyCollection(new FontDirectory[] { fontDirectory })
                        : instance.GetCanonicalFontFamilyCollection(fontDirectory.Uri, fontDirectory);
            }
            catch (Exception e)
            {
                // Exceptions that IsCritical reports are rethrown; all others become a null
                // result.
                if (e.IsCritical())
                {
                    throw;
                }

                // Indicate that the family referenced by location isn't present such that
                // we can fall back to the family itself as a family name...
                return null;
            }
        }

        private static Font FindFont(Uri fontUri, FontFile fontFile)
        {
            try
            {
                if (fontFile == null)
                {
                    fontFile = instance.GetFontFile(fontUri);
                }

                // When the file's URI differs from the requested URI, the font is loaded through
                // GetFont under the file's own URI, so that entry in fontCache is shared by both
                // URIs.
                return fontFile == null ? null : (fontUri == fontFile.Uri ? FontSerializerProvider.Deserialize(fontFile) : GetFont(fontFile.Uri, fontFile));
            }
            catch (Exception e)
            {
                if (e.IsCritical())
                {
                    throw;
                }

                return null;
            }
        }

        internal static CanonicalCompositeFontFamily[] CanonicalSystemStandardDeviceFontFamilies
        {
            // Reading this builds the system collection if it does not exist yet, as do the two
            // methods below.
            get { return instance.SystemFontFamilies.standardDeviceFontFamilies; }
        }

        internal static CanonicalCompositeTypeface GetCanonicalSystemStandardDeviceFont(string deviceFontName)
        {
            return instance.SystemFontFamilies.GetStandardDeviceFont(deviceFontName);
        }

        internal static CanonicalGlyphTypeface GetCanonicalSystemTypefaceByPostScriptName(string postScriptName, StyleSimulations styleSimulations = StyleSimulations.None)
        {
            return instance.SystemFontFamilies.GetTypefaceByPostScriptName(postScriptName, styleSimulations);
        }
    }
}
