/*
 * A Uri subclass that names one font part inside a WpfFontPackage. It keeps the package and the
 * source PackFontUri, so code that holds a WPF GlyphTypeface can get back to the font file and its
 * parsed tables. It lazily works out two things: whether the main cmap subtable is Macintosh with
 * encoding 0, and a WPF Typeface built around the GlyphTypeface through reflection into WPF
 * internals. SetGlyphTypeface must be called before Typeface or CanonicalGlyphTypeface is read.
 * Equality compares the package instance and the PackFontUri.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows.Media;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables;

namespace RalsaLin.Drawing.Text
{
    internal sealed class WpfPackFontUri : Uri, IEquatable<WpfPackFontUri>
    {
        private readonly WpfFontPackage package;
        private readonly PackFontUri packUri;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Typeface typeface;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? isCMapMacRoman;

        internal GlyphTypeface GlyphTypeface { get; private set; }

        /// <summary>
        /// The base URI joins the package's pack URI with the part component, which matches the
        /// part that WpfFontPackage creates for this font.
        /// </summary>
        internal WpfPackFontUri(WpfFontPackage package, PackFontUri packUri) : base(FontUriHelper.CreatePackUri(package.PackUri, packUri.PartComponent, null))
        {
            this.package = package;
            this.packUri = packUri;
        }

        /// <summary>
        /// value is used directly as an index into the Mac Roman character table.
        /// </summary>
        public static char GetCharFromMacRomanCode(int value)
        {
            return nameTable.macintoshRomanEncodingCharacters[value];
        }

        /// <summary>
        /// The package setting decides whether the validated form of the file is used.
        /// </summary>
        internal PackFontUri.PackFontFile File => package.ValidateFontFile ? packUri.ValidatedFile : packUri.File;

        internal bool IsCMapMacRoman
        {
            get
            {
                if (isCMapMacRoman == null)
                {
                    var cmapMacRoman = false;
                    // Fonts that are not TrueTypeOpen, or that have no cmap table, count as false.
                    var tt = File.Font as TrueTypeOpenFont;
                    if (tt != null)
                    {
                        var cmapTable = tt.GetTable<cmapTable>(KnownTableTag.cmap);
                        if (cmapTable != null)
                        {
                            var key = cmapTable.MainSubtableKey;
                            cmapMacRoman = key.platform == nameTable.PlatformID.Macintosh && key.encodingID == 0;
                        }
                    }
                    isCMapMacRoman = cmapMacRoman;
                }
                return isCMapMacRoman.GetValueOrDefault();
            }
        }

        internal Typeface Typeface
        {
            get
            {
                if (typeface == null)
                {
                    // Uses GlyphTypeface, so SetGlyphTypeface must have been called with a
                    // non-null value first.
                    typeface = ReflectionHelper.CreateTypeface(GlyphTypeface);
                }
                return typeface;
            }
        }

        /// <summary>
        /// WPF's StyleSimulations value is cast to the library's enum to pick the matching
        /// canonical typeface from the file.
        /// </summary>
        internal CanonicalGlyphTypeface CanonicalGlyphTypeface => File[(StyleSimulations)GlyphTypeface.StyleSimulations];

        internal void SetGlyphTypeface(GlyphTypeface value)
        {
            GlyphTypeface = value;
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        /// <summary>
        /// Any other comparand falls back to plain Uri comparison. Two WpfPackFontUri objects are
        /// equal only when they share the same package instance and have equal PackFontUri values.
        /// </summary>
        public override bool Equals(object comparand)
        {
            var uri = comparand as WpfPackFontUri;
            if (uri == null)
            {
                return base.Equals(comparand);
            }
            return package == uri.package && packUri.Equals(uri.packUri);
        }

        public bool Equals(WpfPackFontUri other)
        {
            return other != null && package == other.package && packUri.Equals(other.packUri);
        }

        /// <summary>
        /// Every member is looked up once, when the type is first used. A missing member, or a
        /// Single that does not find exactly one match, makes that first use throw a
        /// TypeInitializationException.
        /// </summary>
        private static class ReflectionHelper
        {
            private static readonly MethodInfo getFontCollectionFromFileMethod =
                typeof(FontFamily).Assembly.GetType("MS.Internal.FontCache.DWriteFactory").GetMethod("GetFontCollectionFromFile",
                    BindingFlags.Static | BindingFlags.NonPublic);
            /// <summary>
            /// Picks the indexer of the returned collection type that takes a uint.
            /// </summary>
            private static readonly PropertyInfo fontCollectionIndexer = getFontCollectionFromFileMethod.ReturnType.GetProperties(BindingFlags.Instance | BindingFlags.NonPublic)
                .Single(p => p.Name == "Item" && p.GetIndexParameters()[0].ParameterType == typeof(uint));
            private static readonly ConstructorInfo physicalFontFamilyConstructor =
                typeof(FontFamily).Assembly.GetType("MS.Internal.FontFace.PhysicalFontFamily").GetConstructors(BindingFlags.Instance | BindingFlags.NonPublic).Single();
            private static readonly ConstructorInfo cachedTypefaceConstructor =
                typeof(FontFamily).Assembly.GetType("MS.Internal.FontCache.CachedTypeface").GetConstructors(BindingFlags.Instance | BindingFlags.NonPublic).Single();
            private static readonly FieldInfo cachedTypefaceField = typeof(Typeface).GetField("_cachedTypeface", BindingFlags.Instance | BindingFlags.NonPublic);
            private static readonly FieldInfo firstFontFamilyField = typeof(FontFamily).GetField("_firstFontFamily", BindingFlags.Instance | BindingFlags.NonPublic);

            public static Typeface CreateTypeface(GlyphTypeface glyphTypeface)
            {
                // If the font has no family names, FirstOrDefault yields a default pair whose
                // Value is null, so "TrueTypeSubset" is used as the family name.
                var fontFamily = new FontFamily(glyphTypeface.FontUri, glyphTypeface.FamilyNames.FirstOrDefault().Value ?? "TrueTypeSubset");
                var ret = new Typeface(fontFamily, glyphTypeface.Style, glyphTypeface.Weight, glyphTypeface.Stretch);
                // Loads the font collection from the font URI and wraps its family at index 0 in a
                // PhysicalFontFamily. It then builds a CachedTypeface around this exact glyph
                // typeface. That object and the family are written into private fields of the
                // Typeface and the FontFamily, so the two are bound to this font.
                var result = getFontCollectionFromFileMethod.Invoke(null, new object[] { glyphTypeface.FontUri });
                var physicalFontFamily = physicalFontFamilyConstructor.Invoke(new[] { fontCollectionIndexer.GetValue(result, new object[] { 0U }) });
                var cachedTypeface = cachedTypefaceConstructor.Invoke(new object[] { ret.Style, ret.Weight, ret.Stretch, physicalFontFamily, glyphTypeface, false });
                cachedTypefaceField.SetValue(ret, cachedTypeface);
                firstFontFamilyField.SetValue(fontFamily, physicalFontFamily);
                return ret;
            }
        }
    }
}
