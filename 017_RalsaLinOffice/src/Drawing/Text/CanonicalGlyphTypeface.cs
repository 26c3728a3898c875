/*
 * Wraps one parsed GlyphFont as a read-only typeface and scales its design-unit metrics to
 * fractions of an em by dividing by UnitsPerEm. Per-glyph metric tables are handed out as
 * providers, and for bold-simulated faces those providers widen each glyph by a fixed increment.
 * Localized name tables are read from the font and sorted by culture. Static factories build
 * simulated bold and oblique faces that share the source's GlyphFont and directory index but carry
 * their own identifier and adjusted data. Family links are not set by the constructors; callers
 * attach them afterwards through SetFontFamily and SetWin32FontFamily.
 */
namespace RalsaLin.Office.Drawing.Text
{
    using RalsaLin.Office.Drawing.Legacy;
    using RalsaLin.Office.Drawing.Text.Fonts;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using Collections;

    internal sealed class CanonicalGlyphTypeface : CanonicalTypeface, IGlyphTypeface, IEquatable<IGlyphTypeface>
    {
        /// <summary>
        /// Position of the font's directory in the directory list. IsOfHigherPriorityThan compares
        /// it first, and every simulated face copies it from its source face.
        /// </summary>
        internal readonly int fontDirectoryUriIndex;
        private readonly GlyphFont font;
        /// <summary>
        /// Axes, Win32 styles and family and face names after any style simulation has been
        /// applied. The underlying font's own values stay untouched in font.
        /// </summary>
        private readonly GlyphFontAdjustedData fontAdjustedData;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string postScriptName;
        /// <summary>
        /// Lazily filled cache for Panose. The nullable wrapper marks whether the font has been
        /// read yet.
        /// </summary>
        private Panose1? panose;

        public GlyphTypefaceIdentifier Id { get; }

        internal CanonicalGlyphTypeface(GlyphTypefaceIdentifier id, int fontDirectoryUriIndex, GlyphFont font)
            : this(id, fontDirectoryUriIndex, font, font.AdjustedData.ToSimulated(id.StyleSimulations), false)
        {
        }

        /// <summary>
        /// Used by the simulation factories, which supply adjusted data already transformed for
        /// bold or oblique and choose the Win32 flag themselves.
        /// </summary>
        private CanonicalGlyphTypeface(GlyphTypefaceIdentifier id, int fontDirectoryUriIndex, GlyphFont font, GlyphFontAdjustedData fontAdjustedData, bool isWin32Simulated)
        {
            this.Id = id;
            this.fontDirectoryUriIndex = fontDirectoryUriIndex;
            this.font = font;
            this.fontAdjustedData = fontAdjustedData;
            this.IsWin32Simulated = isWin32Simulated;
        }

        public override bool IsComposite => false;

        internal override int FontDirectoryUriIndex => this.fontDirectoryUriIndex;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public CanonicalGlyphFontFamily FontFamily { get; private set; }

        protected override CanonicalFontFamily FontFamilyCore => this.FontFamily;

        /// <summary>
        /// Axes come from the adjusted data, so a bold-simulated face reports its simulated weight
        /// rather than the file's weight.
        /// </summary>
        public override TypefaceAxes Axes {
            get => this.fontAdjustedData.Axes;

            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        internal void SetFontFamily(CanonicalGlyphFontFamily value)
        {
            this.FontFamily = value;
        }

        /// <summary>
        /// The cast throws InvalidCastException if the family is not a CanonicalGlyphFontFamily.
        /// </summary>
        internal override void SetFontFamily(CanonicalFontFamily value)
        {
            this.SetFontFamily((CanonicalGlyphFontFamily)value);
        }

        internal CanonicalWin32FontFamily Win32FontFamily { get; private set; }

        internal void SetWin32FontFamily(CanonicalWin32FontFamily value)
        {
            this.Win32FontFamily = value;
        }

        internal StyleSimulations Win32Styles => this.fontAdjustedData.Win32Styles;

        internal bool IsWin32Simulated { get; }

        /// <summary>
        /// Read from the identifier's flags, not from the adjusted data. A face built by
        /// CreateSimulatedBoldFaces or CreateSimulatedWin32BoldFace therefore reports true here.
        /// </summary>
        public override bool IsBoldSimulated => (this.Id.StyleSimulations & StyleSimulations.BoldSimulation) != 0;

        public override bool IsObliqueSimulated => (this.Id.StyleSimulations & StyleSimulations.ItalicSimulation) != 0;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IEnumerable<KeyValuePair<CultureInfo, string>> AdjustedFamilyNames => this.fontAdjustedData.FamilyNames;

        internal override IEnumerable<KeyValuePair<CultureInfo, string>> AdjustedFaceNames => this.fontAdjustedData.FaceNames;

        internal FontFormat GlyphOutlineFormat => this.font.Format;

        /// <summary>
        /// Each metric below divides a design-unit value by UnitsPerEm. For example, a height of
        /// 2288 in a 2048-unit em gives about 1.117.
        /// </summary>
        public double Height => (double)this.font.Height / this.font.UnitsPerEm;

        public override double Baseline => (double)this.font.Baseline / this.font.UnitsPerEm;

        internal override double BaselineWithHalfLineGap => this.font.BaselineWithHalfLineGap / this.font.UnitsPerEm;

        public override double LineSpacing => (double)this.font.LineSpacing / this.font.UnitsPerEm;

        public override double CapsHeight
        {
            get => (double)this.font.CapsHeight / this.font.UnitsPerEm;

            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        public override double XHeight
        {
            get => (double)this.font.XHeight / this.font.UnitsPerEm;

            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        public override double UnderlinePosition
        {
            get => (double)this.font.UnderlinePosition / this.font.UnitsPerEm;

            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        public override double UnderlineThickness
        {
            get => (double)this.font.UnderlineThickness / this.font.UnitsPerEm;

            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        public override double StrikethroughPosition
        {
            get => (double)this.font.StrikethroughPosition / this.font.UnitsPerEm;

            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        /// <summary>
        /// A font that stores a zero strikethrough thickness borrows the underline thickness
        /// instead. For example, 0 and 100 in a 1000-unit em give 0.1.
        /// </summary>
        public override double StrikethroughThickness
        {
            get {
                var value = this.font.StrikethroughThickness;
                if (value == 0)
                    value = this.font.UnderlineThickness;
                return (double)value / this.font.UnitsPerEm;
            }

            set => throw new NotSupportedException("The object is marked 'Read Only'.");
        }

        public override ushort EmbeddingRightsOpenType => this.font.EmbeddingRightsOpenType;

        internal bool IsVariable => this.font.IsVariable;

        public bool Symbol => this.font.Symbol;

        internal int UnitsPerEm => this.font.UnitsPerEm;

        public int GlyphCount => this.font.GlyphCount;

        public FontEmbeddingRight EmbeddingRights => this.font.EmbeddingRights;

        public double Version => this.font.Version;

        public ICharacterToGlyphProvider CharacterToGlyph => this.font.CharacterToGlyph;

        internal IGlyphMetricsProvider NumberOfContours => this.font.NumberOfContours;

        /// <summary>
        /// A font with no width table yields the shared all-zero provider, which never gets the
        /// bold increment. Otherwise the font's table is wrapped when bold is simulated.
        /// </summary>
        public IGlyphMetricsProvider AdvanceWidths {
            get {
                var result = this.font.AdvanceWidths;
                if (result == null)
                    return ZeroGlyphMetricsProvider.Instance;
                if (this.IsBoldSimulated)
                    result = new BoldSimulationGlyphMetricsProvider(this.font.UnitsPerEm, result, this.font.NumberOfContours);
                return result;
            }
        }

        /// <summary>
        /// A font without a vertical metrics table gets one height for every glyph: the ascender
        /// plus the absolute descender. For example, 1854 and -434 give 2288, before any bold
        /// increment.
        /// </summary>
        public IGlyphMetricsProvider AdvanceHeights {
            get {
                var result = this.font.AdvanceHeights;
                if (result == null) {
                    result = new UniformGlyphMetricsProvider(this.font.Ascender + Math.Abs(this.font.Descender));
                }
                if (this.IsBoldSimulated)
                    result = new BoldSimulationGlyphMetricsProvider(this.font.UnitsPerEm, result, this.font.NumberOfContours);
                return result;
            }
        }

        public IGlyphMetricsProvider LeftSideBearings {
            get {
                var result = this.font.LeftSideBearings;
                if (result == null)
                    return ZeroGlyphMetricsProvider.Instance;
                if (IsObliqueSimulated)
                    throw new TODOException("Update left side bearings the same way as WPF does.");
                return result;
            }
        }

        public IGlyphMetricsProvider RightSideBearings {
            get {
                var result = this.font.RightSideBearings;
                if (this.IsObliqueSimulated)
                    throw new TODOException("Update right side bearings the same way as WPF does.");
                if (this.IsBoldSimulated)
                    throw new TODOException("Update right side bearings the same way as WPF does for 135 out of 279 (19 out of 116 Windows) font files.");
                return result;
            }
        }

        public IGlyphMetricsProvider TopSideBearings {
            get {
                var result = this.font.TopSideBearings;
                if (result == null) {
                    if (this.IsBoldSimulated && this.font.AdvanceHeights == null)
                        throw new TODOException("Update top side bearings the same way as WPF does it for file:///C:/WINDOWS/FONTS/REFSPCL.TTF.");
                    return ZeroGlyphMetricsProvider.Instance;
                }
                return result;
            }
        }

        /// <summary>
        /// Missing tables fall back to the shared all-zero provider, so callers never receive null
        /// from these two properties.
        /// </summary>
        public IGlyphMetricsProvider BottomSideBearings => this.font.BottomSideBearings ?? ZeroGlyphMetricsProvider.Instance;

        public IGlyphMetricsProvider DistancesFromHorizontalBaselineToBlackBoxBottom => this.font.DistancesFromHorizontalBaselineToBlackBoxBottom ?? ZeroGlyphMetricsProvider.Instance;

        /// <summary>
        /// Singleton provider that returns 0 for any glyph index, used wherever the font lacks a
        /// table.
        /// </summary>
        private sealed class ZeroGlyphMetricsProvider : IGlyphMetricsProvider
        {
            public static readonly ZeroGlyphMetricsProvider Instance = new ZeroGlyphMetricsProvider();

            private ZeroGlyphMetricsProvider()
            {
            }
            public int this[int glyphIndex] => 0;
        }

        /// <summary>
        /// Returns the same design-unit value for every glyph index.
        /// </summary>
        private sealed class UniformGlyphMetricsProvider : IGlyphMetricsProvider
        {
            private readonly int value;
            public UniformGlyphMetricsProvider(int value)
            {
                this.value = value;
            }
            public int this[int glyphIndex] => this.value;
        }

        /// <summary>
        /// Adds a fixed widening to each glyph's metric to imitate emboldening.
        /// </summary>
        private sealed class BoldSimulationGlyphMetricsProvider : IGlyphMetricsProvider
        {
            private readonly int increment;
            private readonly IGlyphMetricsProvider provider;
            private readonly IGlyphMetricsProvider numberOfContours;
            public BoldSimulationGlyphMetricsProvider(int unitsPerEm, IGlyphMetricsProvider provider, IGlyphMetricsProvider numberOfContours)
            {
                // Two percent of the em, rounded half up by truncating after adding 0.5. For
                // example, 2048 units gives 40.96 + 0.5 = 41.46, so the increment is 41, and 1000
                // units gives 20.
                this.increment = (int)(unitsPerEm * 0.02 + 0.5);
                this.provider = provider;
                this.numberOfContours = numberOfContours;
            }
            public int this[int glyphIndex]
            {
                get
                {
                    var result = this.provider[glyphIndex];
                    // Glyphs with a zero metric, or with zero contours when the contour table is
                    // present, keep their value, so empty glyphs such as spaces are not widened.
                    if (result == 0 || (this.numberOfContours != null && this.numberOfContours[glyphIndex] == 0))
                        return result;
                    return result + this.increment;
                }
            }
        }

        /// <summary>
        /// Read-only dictionary view of a metric provider. The keys are glyph indices 0 to Count-1,
        /// and each value is the design-unit metric divided by unitsPerEm.
        /// </summary>
        [DebuggerDisplay("{DebuggerDisplay,nq}")]
        [DebuggerTypeProxy(typeof(DictionaryDebugView<ushort, double>))]
        private sealed class GlyphMetricsDictionary : IDictionary<ushort, double>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly int unitsPerEm;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly IGlyphMetricsProvider provider;

            internal GlyphMetricsDictionary(int glyphCount, int unitsPerEm, IGlyphMetricsProvider provider)
            {
                this.Count = glyphCount;
                this.unitsPerEm = unitsPerEm;
                this.provider = provider;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            [Obfuscation]
            private string DebuggerDisplay => $"Count = {this.Count}";

            public bool IsReadOnly { get; } = true;

            public int Count { get; }

            public ICollection<ushort> Keys
            {
                get {
                    // Every index below Count is a key, so the key set is built as a sequential
                    // array rather than stored.
                    var result = new ushort[this.Count];
                    for (var i = (ushort)0; i < result.Length; i++)
                        result[i] = i;
                    return result;
                }
            }

            public ICollection<double> Values
            {
                get {
                    var result = new double[this.Count];
                    for (var i = (ushort)0; i < result.Length; i++)
                        result[i] = this[i];
                    return result;
                }
            }

            public double this[ushort key]
            {
                // For example, an advance of 1229 units in a 2048-unit em reads as about 0.6. The
                // provider is queried on every read, and nothing is cached.
                get => (double)this.provider[key] / this.unitsPerEm;

                set => throw new NotSupportedException();
            }

            public bool TryGetValue(ushort key, out double value)
            {
                if (this.ContainsKey(key))
                {
                    value = this[key];
                    return true;
                }
                // A missing key reports NaN instead of the default 0, so it cannot be mistaken for
                // a real zero metric.
                value = double.NaN;
                return false;
            }

            /// <summary>
            /// Membership is purely a range check against the glyph count, and the provider is not
            /// consulted.
            /// </summary>
            public bool ContainsKey(ushort key) => key < this.Count;

            public bool Contains(KeyValuePair<ushort, double> item) => this.ContainsKey(item.Key) && item.Value == this[item.Key];

            public void Add(ushort key, double value) => throw new NotSupportedException();

            public void Add(KeyValuePair<ushort, double> item) => throw new NotSupportedException();

            /// <summary>
            /// Removal never succeeds, and unlike the Add overloads it returns false instead of
            /// throwing.
            /// </summary>
            public bool Remove(ushort key) => false;

            public bool Remove(KeyValuePair<ushort, double> item) => false;

            public void Clear() => throw new NotSupportedException();

            /// <summary>
            /// Writes Count pairs starting at arrayIndex. The array must have room for all of them,
            /// or the indexer throws.
            /// </summary>
            public void CopyTo(KeyValuePair<ushort, double>[] array, int arrayIndex)
            {
                for (var i = (ushort)0; i < this.Count; i++)
                    array[arrayIndex + i] = new KeyValuePair<ushort, double>(i, this[i]);
            }

            public IEnumerator<KeyValuePair<ushort, double>> GetEnumerator()
            {
                for (ushort i = 0; i < this.Count; i++)
                    yield return new KeyValuePair<ushort, double>(i, this[i]);
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => this.GetEnumerator();
        }

        /// <summary>
        /// Wraps any provider, such as AdvanceWidths, with this font's glyph count and em size so
        /// callers get metrics as fractions of an em.
        /// </summary>
        public IDictionary<ushort, double> GetGlyphMetrics(IGlyphMetricsProvider glyphMetricsProvider)
            => new GlyphMetricsDictionary(this.font.GlyphCount, this.font.UnitsPerEm, glyphMetricsProvider);

        /// <summary>
        /// Returns null rather than an empty dictionary when the font has no family names even
        /// after the Win32 fallback in GetStrings.
        /// </summary>
        public IDictionary<CultureInfo, string> FamilyNames {
            get {
                var result = this.GetStrings(FontStringId.FamilyName).SortCultures();
                return result.Count > 0 ? result : null;
            }
        }

        public IDictionary<CultureInfo, string> Win32FamilyNames => this.GetStrings(FontStringId.Win32FamilyName).SortCultures();

        public IDictionary<CultureInfo, string> FaceNames {
            get {
                var result = this.GetStrings(FontStringId.FaceName).SortCultures();
                return result.Count > 0 ? result : null;
            }
        }

        public IDictionary<CultureInfo, string> Win32FaceNames => this.GetStrings(FontStringId.Win32FaceName).SortCultures();

        public IDictionary<CultureInfo, string> VersionStrings => this.GetStrings(FontStringId.VersionString).SortCultures();

        public IDictionary<CultureInfo, string> Descriptions => this.GetStrings(FontStringId.Description).SortCultures();

        public IDictionary<CultureInfo, string> ManufacturerNames => this.GetStrings(FontStringId.ManufacturerName).SortCultures();

        public IDictionary<CultureInfo, string> DesignerNames => this.GetStrings(FontStringId.DesignerName).SortCultures();

        public IDictionary<CultureInfo, string> DesignerUrls => this.GetStrings(FontStringId.DesignerUrl).SortCultures();

        public IDictionary<CultureInfo, string> VendorUrls => this.GetStrings(FontStringId.VendorUrl).SortCultures();

        public IDictionary<CultureInfo, string> LicenseDescriptions => this.GetStrings(FontStringId.LicenseDescription).SortCultures();

        public IDictionary<CultureInfo, string> Copyrights => this.GetStrings(FontStringId.Copyright).SortCultures();

        public IDictionary<CultureInfo, string> Trademarks => this.GetStrings(FontStringId.Trademark).SortCultures();

        public IDictionary<CultureInfo, string> SampleTexts => this.GetStrings(FontStringId.SampleText).SortCultures();

        /// <summary>
        /// The first read looks up the primary English PostScript name entry. A missing value is
        /// cached as an empty string, so the lookup is not repeated.
        /// </summary>
        internal string PostScriptName {
            get {
                if (this.postScriptName == null) {
                    var entry = this.font.GetStrings(FontStringId.PostScriptName).GetPrimaryEnglishEntry();
                    if (entry.Value != null)
                        this.postScriptName = entry.Value;
                    else
                        this.postScriptName = string.Empty;
                }
                return this.postScriptName;
            }
        }

        /// <summary>
        /// The assignment stores the font's Panose in the nullable cache and returns it, so later
        /// reads skip the font.
        /// </summary>
        internal Panose1 Panose => this.panose ?? (this.panose = this.font.Panose).Value;

        /// <summary>
        /// Symbol fonts always report the fixed charset 2, and every other font reports the charset
        /// stored in the font.
        /// </summary>
        internal byte Charset => this.Symbol ? (byte)2 : this.font.Charset;

        public Stream GetFontStream() => this.font.File.Open();

        public byte[] ComputeSubset(ICollection<ushort> glyphs) => this.font.ComputeSubset(glyphs);

        /// <summary>
        /// For family and face names, an enumerable that is present but empty is replaced by the
        /// matching Win32 name list. A null result is passed through unchanged, and every other
        /// string id goes straight to the font.
        /// </summary>
        internal IEnumerable<KeyValuePair<CultureInfo, string>> GetStrings(FontStringId stringId)
        {
            switch (stringId) {
                case FontStringId.FamilyName: {
                    var result = this.font.GetStrings(FontStringId.FamilyName);
                    return result != null && !result.Any() ? this.font.GetStrings(FontStringId.Win32FamilyName) : result;
                }
                case FontStringId.FaceName: {
                    var result = this.font.GetStrings(FontStringId.FaceName);
                    return result != null && !result.Any() ? this.font.GetStrings(FontStringId.Win32FaceName) : result;
                }
                default: {
                    return this.font.GetStrings(stringId);
                }
            }
        }

        protected override CanonicalTypeface CloneCore() => this.Clone();

        /// <summary>
        /// The shallow copy shares the GlyphFont and adjusted data with the original. Both family
        /// links are cleared so the clone can be attached to a different family without appearing
        /// in the old one.
        /// </summary>
        internal CanonicalGlyphTypeface Clone()
        {
            var result = (CanonicalGlyphTypeface)this.MemberwiseClone();
            result.FontFamily = null;
            result.Win32FontFamily = null;
            return result;
        }

        /// <summary>
        /// A higher directory index wins, and faces from the same directory are ranked by the fonts
        /// themselves. A face compared with itself is never of higher priority.
        /// </summary>
        internal bool IsOfHigherPriorityThan(CanonicalGlyphTypeface other)
        {
            if ((object)this == other)
                return false;

            var difference = this.fontDirectoryUriIndex - other.fontDirectoryUriIndex;
            if (difference > 0)
                return true;
            if (difference < 0)
                return false;

            return this.font.IsOfHigherPriorityThan(other.font);
        }

        public override string ToString() => base.ToString() + $", Win32FontFamily: {this.Win32FontFamily}, Win32Styles: {this.Win32Styles}, StyleSimulations: {this.Id.StyleSimulations}, IsWin32Simulated: {this.IsWin32Simulated}";

        /// <summary>
        /// Groups faces that differ only in weight by keying on style and stretch with the weight
        /// replaced by Normal. Within each group, the heaviest face is found by strict comparison,
        /// so the first face of the largest weight is kept.
        /// </summary>
        internal static void CreateSimulatedBoldFaces(IEnumerable<CanonicalGlyphTypeface> faces, ICollection<CanonicalGlyphTypeface> simulatedFaces)
        {
            foreach (var family in faces.GroupBy(face => {
                var axes = face.Axes;
                return new TypefaceAxes(axes.Style, FontWeights.Normal, axes.Stretch);
            })) {
                var maximumWeight = 0;
                CanonicalGlyphTypeface nearestFace = null;
                foreach (var face in family) {
                    var weight = face.Axes.Weight.ToOpenTypeWeight();
                    if (weight > maximumWeight) {
                        maximumWeight = weight;
                        nearestFace = face;
                    }
                }
                // A bold copy is simulated only when the heaviest real face in the group is
                // between 350 and 550. For example, a group holding weights 400 and 700 gets none,
                // while a group holding only 400 gets a simulated bold face. Because the search
                // starts at 0, nearestFace is always set whenever this range check passes.
                if (maximumWeight >= 350 && maximumWeight <= 550)
                    simulatedFaces.Add(new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(nearestFace.Id.FontUri, nearestFace.Id.StyleSimulations | StyleSimulations.BoldSimulation), nearestFace.fontDirectoryUriIndex, nearestFace.font, nearestFace.fontAdjustedData.ToSimulatedBold(), false));
            }
        }

        /// <summary>
        /// Groups faces that differ only in style by keying on weight and stretch with the style
        /// replaced by Normal.
        /// </summary>
        internal static void CreateSimulatedObliqueFaces(IEnumerable<CanonicalGlyphTypeface> faces, ICollection<CanonicalGlyphTypeface> simulatedFaces)
        {
            foreach (var family in faces.GroupBy(face => {
                var axes = face.Axes;
                return new TypefaceAxes(FontStyles.Normal, axes.Weight, axes.Stretch);
            })) {
                CanonicalGlyphTypeface normalFace = null;
                CanonicalGlyphTypeface obliqueFace = null;
                foreach (var face in family) {
                    var style = face.Axes.Style;
                    // Finding a real oblique face ends the search for the group, and no simulated
                    // face is created for it. Italic faces are neither recorded nor counted as
                    // oblique.
                    if (style == FontStyles.Oblique) {
                        obliqueFace = face;
                        break;
                    }
                    if (style == FontStyles.Normal) {
                        normalFace = face;
                        if (obliqueFace != null)
                            break;
                    }
                }
                // Only groups that have a Normal face and no Oblique face get a simulated oblique
                // copy of that Normal face.
                if (obliqueFace == null && normalFace != null)
                    simulatedFaces.Add(new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(normalFace.Id.FontUri, normalFace.Id.StyleSimulations | StyleSimulations.ItalicSimulation), normalFace.fontDirectoryUriIndex, normalFace.font, normalFace.fontAdjustedData.ToSimulatedOblique(), false));
            }
        }

        /// <summary>
        /// Unlike the group-based factories, this one simulates bold from a single given face,
        /// marks the result as Win32-simulated, and attaches it to the source face's family
        /// straight away.
        /// </summary>
        internal static CanonicalGlyphTypeface CreateSimulatedWin32BoldFace(CanonicalGlyphTypeface face)
        {
            var result = new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(face.Id.FontUri, face.Id.StyleSimulations | StyleSimulations.BoldSimulation), face.fontDirectoryUriIndex, face.font, face.fontAdjustedData.ToSimulatedWin32Bold(), true);
            result.SetFontFamily(face.FontFamily);
            return result;
        }

        /// <summary>
        /// Same as the Win32 bold factory but adds the italic simulation flag and uses the Win32
        /// oblique adjustment of the adjusted data.
        /// </summary>
        internal static CanonicalGlyphTypeface CreateSimulatedWin32ItalicFace(CanonicalGlyphTypeface face)
        {
            var result = new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(face.Id.FontUri, face.Id.StyleSimulations | StyleSimulations.ItalicSimulation), face.fontDirectoryUriIndex, face.font, face.fontAdjustedData.ToSimulatedWin32Oblique(), true);
            result.SetFontFamily(face.FontFamily);
            return result;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontInfo PdfFontInfo => this.font.PdfFontInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal FontDescriptor FontDescriptor => this.font.FontDescriptor;

        /// <summary>
        /// Explicit interface members route equality through the interface's own EqualsCore and
        /// expose this object as its own canonical face. Replacing the canonical face throws.
        /// </summary>
        bool IEquatable<IGlyphTypeface>.Equals(IGlyphTypeface other) => ((IGlyphTypeface)this).EqualsCore(other);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        GlyphTypefaceIdentifier IGlyphTypeface._id => this.Id;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalGlyphTypeface IGlyphTypeface._canonical { get => this; set => throw new InvalidOperationException(); }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IGlyphTypeface.IsCanonical => true;
    }
}
