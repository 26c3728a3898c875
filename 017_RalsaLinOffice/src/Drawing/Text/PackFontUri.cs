namespace RalsaLin.Office.Drawing.Text {
    internal static class LocalizedStringsHelper {
        /// <summary>
        /// Returns the first en-US (LCID 1033) entry, otherwise the English entry with the lowest
        /// LCID. If no entry is English, or the input is null or empty, it returns the default pair
        /// with a null key. Example: {fr-FR 1036, en-GB 2057, en-AU 3081} gives en-GB, because 2057
        /// &lt; 3081.
        /// </summary>
        public static System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> GetPrimaryEnglishEntry(this System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> strings) {
            System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> result;
            result = default(System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>);
            if (strings != null) {
                foreach (System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> entry in strings) {
                    // The low 10 bits of an LCID are the Windows primary language ID, and 9 is
                    // English, so en-US (0x0409), en-GB (0x0809) and others all pass; null keys
                    // are skipped.
                    if (entry.Key != null && (entry.Key.LCID & 1023) == 9) {
                        if (entry.Key.LCID == 1033) {
                            result = entry;
                            break;
                        }
                        // Strict ">" keeps the earlier entry when two English entries share an
                        // LCID.
                        if (result.Key == null || result.Key.LCID > entry.Key.LCID) {
                            result = entry;
                        }
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Tracks, in a single pass, the first en-US entry and the entry with the highest LCID.
        /// englishFirst picks which one wins, and the other is the fallback when the preferred one
        /// is absent. Example: {fr-FR 1036, en-US 1033} returns en-US when englishFirst is true and
        /// fr-FR when it is false.
        /// </summary>
        public static System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> GetEnglishOrHighestEntry(this System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> strings, bool breakOnInvalidCulture, bool englishFirst) {
            System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> english;
            english = default(System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>);
            System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> highest;
            highest = default(System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>);
            if (strings != null) {
                foreach (System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> entry in strings) {
                    System.Globalization.CultureInfo culture = entry.Key;
                    if (culture != null) {
                        // Only the first en-US entry is kept; later duplicates are ignored because
                        // english.Key is already set.
                        if (culture.LCID == 1033 && english.Key == null) {
                            english = entry;
                        }
                        if (highest.Key == null || highest.Key.LCID < culture.LCID) {
                            highest = entry;
                        }
                    } else if (breakOnInvalidCulture) {
                        english = default(System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>);
                        highest = default(System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>);
                        break;
                    }
                }
            }
            if (englishFirst) {
                if (english.Key == null) {
                    return highest;
                }
                return english;
            }
            if (highest.Key == null) {
                return english;
            }
            return highest;
        }
        /// <summary>
        /// Builds a dictionary ordered by the culture's ToString text, compared ordinally. When
        /// keys collide, the first entry wins and later values are dropped. A non-null input yields
        /// a fresh mutable SortedDictionary; a null input yields the shared empty read-only
        /// dictionary.
        /// </summary>
        public static System.Collections.Generic.IDictionary<System.Globalization.CultureInfo, string> SortCultures(this System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> strings) {
            if (strings != null) {
                System.Collections.Generic.SortedDictionary<System.Globalization.CultureInfo, string> sorted = new System.Collections.Generic.SortedDictionary<System.Globalization.CultureInfo, string>(LocalizedStringsHelper.CultureInfoComparer.Instance);
                foreach (System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> entry in strings) {
                    // A null key is stored under the current culture, so it collides with, and
                    // loses to, an earlier entry for that culture.
                    System.Globalization.CultureInfo culture = entry.Key ?? System.Globalization.CultureInfo.CurrentCulture ?? System.Globalization.CultureInfo.InvariantCulture;
                    if (!sorted.ContainsKey(culture)) {
                        sorted.Add(culture, entry.Value);
                    }
                }
                return sorted;
            }
            return RalsaLin.Office.Collections.ReadOnlyDictionary<System.Globalization.CultureInfo, string>.Empty;
        }
        /// <summary>
        /// Same contract as SortCultures, but keys are converted to Language and ordered by IETF
        /// tag. A null culture maps to Language.Current, which is fetched at most once per call and
        /// then reused.
        /// </summary>
        public static System.Collections.Generic.IDictionary<Language, string> SortLanguages(this System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> strings) {
            if (strings != null) {
                System.Collections.Generic.SortedDictionary<Language, string> sorted = new System.Collections.Generic.SortedDictionary<Language, string>(LocalizedStringsHelper.LanguageComparer.Instance);
                Language currentLanguage = null;
                foreach (System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string> entry in strings) {
                    System.Globalization.CultureInfo culture = entry.Key;
                    Language language;
                    if (culture == null) {
                        language = currentLanguage;
                        if (currentLanguage == null) {
                            language = Language.Current;
                            currentLanguage = language;
                        }
                    } else {
                        language = Language.GetLanguage(culture.Name);
                    }
                    Language key = language;
                    if (!sorted.ContainsKey(key)) {
                        sorted.Add(key, entry.Value);
                    }
                }
                return sorted;
            }
            return RalsaLin.Office.Collections.ReadOnlyDictionary<Language, string>.Empty;
        }
        private sealed class CultureInfoComparer : System.Collections.Generic.IComparer<System.Globalization.CultureInfo> {
            private CultureInfoComparer() {
            }
            /// <summary>
            /// Ordinal comparison of the culture strings; StringComparer.Ordinal orders a null
            /// string before any non-null one.
            /// </summary>
            public int Compare(System.Globalization.CultureInfo x, System.Globalization.CultureInfo y) {
                return System.StringComparer.Ordinal.Compare(x != null ? x.ToString() : null, y != null ? y.ToString() : null);
            }
            public static readonly LocalizedStringsHelper.CultureInfoComparer Instance = new LocalizedStringsHelper.CultureInfoComparer();
        }
        private sealed class LanguageComparer : System.Collections.Generic.IComparer<Language> {
            private LanguageComparer() {
            }
            public int Compare(Language x, Language y) {
                // Two distinct Language objects with the same IETF tag compare equal, so
                // SortLanguages keeps only the first of them.
                return System.StringComparer.Ordinal.Compare(x?.IetfLanguageTag, y?.IetfLanguageTag);
            }
            public static readonly LocalizedStringsHelper.LanguageComparer Instance = new LocalizedStringsHelper.LanguageComparer();
        }
    }
    /// <summary>
    /// Equality with another PackFontUri depends only on PartComponent. Comparison with any other
    /// object falls back to ordinary Uri equality.
    /// </summary>
    internal sealed class PackFontUri : System.Uri, System.IEquatable<PackFontUri> {
        /// <summary>
        /// Supplies the stream and the timestamp for both file views; the URI itself never reads
        /// it.
        /// </summary>
        private readonly RalsaLin.Office.Drawing.Text.Fonts.IO.FontFile source;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PackFontUri.PackFontFile @file;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PackFontUri.PackFontFile validatedFile;
        internal string PartComponent {
            get;
        }
        /// <summary>
        /// The Uri base is built from PackFontBaseUri and the part component, so that static field
        /// must be initialized before any instance is constructed.
        /// </summary>
        internal PackFontUri(string partComponent, RalsaLin.Office.Drawing.Text.Fonts.IO.FontFile source) : base(FontUriHelper.CreatePackUri(PackFontBaseUri, partComponent, (string)null)) {
            PartComponent = partComponent;
            this.source = source;
        }
        /// <summary>
        /// Each call draws a fresh counter value, so two URIs built from identical byte arrays get
        /// different part components and are never Equal. Example: the third such URI gets
        /// "/memory/font3.ttf".
        /// </summary>
        internal PackFontUri(byte[] data) : this(PackFontUri.MemoryFontFile.GetNextPartComponent(false), new PackFontUri.MemoryFontFile(data)) {
        }
        internal PackFontUri.PackFontFile File {
            get {
                return @file ?? (@file = new PackFontUri.PackFontFile(this));
            }
        }
        internal PackFontUri.PackFontFile ValidatedFile {
            get {
                return validatedFile ?? (validatedFile = new PackFontUri.ValidatedPackFontFile(this));
            }
        }
        public override int GetHashCode() {
            return base.GetHashCode();
        }
        public override bool Equals(object comparand) {
            PackFontUri uri = comparand as PackFontUri;
            if ((object)uri == null) {
                return base.Equals(comparand);
            }
            return PartComponent == uri.PartComponent;
        }
        public bool Equals(PackFontUri other) {
            // A null other gives a null right-hand side, so the result is true only if this
            // PartComponent is itself null.
            return PartComponent == other?.PartComponent;
        }
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly System.Uri PackFontBaseUri = FontUriHelper.CreatePackUri("font:///");
        /// <summary>
        /// Caches the deserialized Font and a four-slot glyph typeface table. The Uri, extension
        /// and timestamp come from the owning PackFontUri and its source, not from the wrapped
        /// FontFile's own Uri.
        /// </summary>
        internal class PackFontFile : RalsaLin.Office.Drawing.Text.Fonts.IO.FontFile {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private Defined<RalsaLin.Office.Drawing.Text.Fonts.Font> font;
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private CanonicalGlyphTypeface[] glyphTypefaces;
            internal PackFontUri PackUri {
                get;
            }
            internal PackFontFile(PackFontUri packUri) {
                PackUri = packUri;
            }
            internal sealed override System.Uri Uri {
                get {
                    return PackUri;
                }
            }
            internal sealed override string Extension {
                get {
                    return System.IO.Path.GetExtension(PackUri.PartComponent);
                }
            }
            internal sealed override System.DateTime LastWriteTimeUtc {
                get {
                    // For byte-array URIs the source is a MemoryFontFile, whose LastWriteTimeUtc
                    // throws NotSupportedException, so this getter throws too.
                    return PackUri.source.LastWriteTimeUtc;
                }
            }
            internal RalsaLin.Office.Drawing.Text.Fonts.Font Font {
                get {
                    // Deserialization runs only while the Defined wrapper reports undefined; the
                    // cast result is stored even if CreateFont returned null.
                    if (!font.IsDefined) {
                        font = (Defined<RalsaLin.Office.Drawing.Text.Fonts.Font>)CreateFont(this);
                    }
                    return (RalsaLin.Office.Drawing.Text.Fonts.Font)font;
                }
            }
            private CanonicalGlyphTypeface[] GlyphTypefaces {
                get {
                    if (glyphTypefaces == null) {
                        glyphTypefaces = CreateGlyphTypefaces(this);
                    }
                    return glyphTypefaces;
                }
            }
            /// <summary>
            /// Casts the simulation to an array index, so only values 0 to 3 fit the table that
            /// CreateGlyphTypefaces allocates. A slot left empty by the family scan is filled once,
            /// on demand, from the parsed Font, but only when that Font is a glyph font; otherwise
            /// null is returned and the next call retries.
            /// </summary>
            internal CanonicalGlyphTypeface this[StyleSimulations styleSimulations] {
                get {
                    int index = (int)styleSimulations;
                    CanonicalGlyphTypeface typeface = GlyphTypefaces[index];
                    if (typeface == null) {
                        RalsaLin.Office.Drawing.Text.Fonts.Font loadedFont = Font;
                        if (loadedFont != null && loadedFont.IsGlyph) {
                            // Writes through the field rather than the property; the property has
                            // just ensured the field holds the table.
                            glyphTypefaces[index] = typeface = new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(Uri, styleSimulations), -1, (RalsaLin.Office.Drawing.Text.Fonts.GlyphFont)loadedFont);
                        }
                    }
                    return typeface;
                }
            }
            internal override System.IO.Stream Open() {
                return PackUri.source.Open();
            }
            /// <summary>
            /// Goes through the virtual Open, so the validated subclass's override is used when
            /// this base path runs; the input stream is disposed after copying.
            /// </summary>
            internal virtual void CopyTo(System.IO.Stream stream) {
                using (System.IO.Stream input = Open()) {
                    RalsaLin.Office.IO.StreamExtensions.CopyTo(input, stream);
                }
            }
            private static RalsaLin.Office.Drawing.Text.Fonts.Font CreateFont(RalsaLin.Office.Drawing.Text.Fonts.IO.FontFile fontFile) {
                try {
                    return RalsaLin.Office.Drawing.Text.Fonts.IO.FontSerializerProvider.Deserialize(fontFile);
                } catch (System.Exception ex) {
                    if (ExceptionExtensions.IsCritical(ex)) {
                        throw;
                    }
                    return null;
                }
            }
            private static CanonicalGlyphTypeface[] CreateGlyphTypefaces(RalsaLin.Office.Drawing.Text.Fonts.IO.FontFile fontFile) {
                // Wraps this one file in a single-entry font directory keyed by its Uri, so the
                // family collection sees only this file.
                CanonicalFontFamilyCollection families = new CanonicalFontFamilyCollection(new RalsaLin.Office.Drawing.Text.Fonts.IO.FontDirectory[]{new RalsaLin.Office.Drawing.Text.Fonts.IO.FontDirectory(fontFile.Uri, new RalsaLin.Office.Drawing.Text.Fonts.IO.FontFile[]{fontFile})});
                CanonicalGlyphTypeface[] typefaces = new CanonicalGlyphTypeface[4];
                if (families.Count > 0) {
                    // Only the first family is examined, and a composite first family leaves every
                    // slot null. Typefaces are slotted by their style simulations, and a later
                    // typeface with the same simulation overwrites an earlier one.
                    foreach (CanonicalFontFamily family in families) {
                        if (family.IsComposite) {
                            break;
                        }
                        foreach (CanonicalGlyphTypeface typeface in family.Typefaces) {
                            int index = (int)typeface.Id.StyleSimulations;
                            typefaces[index] = typeface;
                        }
                        break;
                    }
                }
                return typefaces;
            }
        }
        private sealed class ValidatedPackFontFile : PackFontUri.PackFontFile {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private byte[] data;
            internal ValidatedPackFontFile(PackFontUri packUri) : base(packUri) {
            }
            private byte[] Data {
                get {
                    if (data == null) {
                        // Reads the Font from the raw File view, so the source is parsed once and
                        // shared by both views.
                        data = CreateValidFont(PackUri.File.Font);
                    }
                    return data;
                }
            }
            internal override System.IO.Stream Open() {
                byte[] bytes = Data;
                // An empty array means no rebuilt font exists, and the raw source bytes are served
                // instead; the MemoryStream is read-only.
                if (bytes.Length != 0) {
                    return new System.IO.MemoryStream(bytes, false);
                }
                return base.Open();
            }
            internal override void CopyTo(System.IO.Stream stream) {
                byte[] bytes = Data;
                if (bytes.Length != 0) {
                    RalsaLin.Office.IO.StreamReadWriteExtensions.WriteByteArray(stream, bytes);
                    return;
                }
                base.CopyTo(stream);
            }
            /// <summary>
            /// A null or non-TrueType/OpenType Font yields the empty array. Because that array is
            /// non-null, Data caches it and the check is not repeated.
            /// </summary>
            private static byte[] CreateValidFont(RalsaLin.Office.Drawing.Text.Fonts.Font font) {
                RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.TrueTypeOpenFont trueTypeFont = font as RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.TrueTypeOpenFont;
                if (trueTypeFont != null) {
                    return trueTypeFont.CreateValidTrueTypeOpenFont(null, false);
                }
                return Empty<byte>.Array;
            }
        }
        private sealed class MemoryFontFile : RalsaLin.Office.Drawing.Text.Fonts.IO.FontFile {
            [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
            private static int idCounter;
            private readonly byte[] data;
            internal static string GetNextPartComponent(bool hasFragment) {
                // hasFragment selects ".ttc" instead of ".ttf"; in the code shown it is always
                // false.
                return "/memory/font" + System.Threading.Interlocked.Increment(ref idCounter).ToString() + (hasFragment ? ".ttc" : ".ttf");
            }
            internal MemoryFontFile(byte[] data) {
                // The array is kept by reference, so later changes by the caller show up in every
                // stream that Open returns.
                this.data = data;
            }
            internal override System.Uri Uri {
                get {
                    // Identity comes from the owning PackFontUri, so PackFontFile never reads this
                    // Uri or Extension; LastWriteTimeUtc, however, is forwarded to this class.
                    throw new System.NotSupportedException();
                }
            }
            internal override string Extension {
                get {
                    throw new System.NotSupportedException();
                }
            }
            internal override System.DateTime LastWriteTimeUtc {
                get {
                    throw new System.NotSupportedException();
                }
            }
            internal override System.IO.Stream Open() {
                // Each call returns a new non-writable stream positioned at the start over the
                // same array.
                return new System.IO.MemoryStream(data, false);
            }
        }
    }
}
