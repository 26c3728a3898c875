/*
 * Wraps one parsed glyph font, plus style-adjusted data, as a read-only canonical typeface
 * identified by font URI and style simulations. It exposes the font's metrics in em units by
 * dividing design-unit values by UnitsPerEm. Per-glyph metric providers fall back to zero or
 * uniform providers when the font has none, and advances are widened when bold is simulated.
 * Static factories derive simulated bold and oblique faces from existing faces; these reuse the
 * same font and directory index but carry adjusted data and an extra simulation flag in the
 * identifier. Family links are attached after construction through the setters, and Clone clears
 * them. Priority between faces is decided by directory index first, then by the fonts themselves.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Collections;
using RalsaLin.Collections;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Legacy;
namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// Represents a unique instance of a typeface as identifier by a set of properties.
    /// </summary>
    internal sealed class CanonicalGlyphTypeface : CanonicalTypeface, IGlyphTypeface, IEquatable<IGlyphTypeface>
    {
        /// <summary>
        /// Compared by IsOfHigherPriorityThan, where the larger index wins, and copied unchanged
        /// into every simulated face derived from this one.
        /// </summary>
        internal readonly int fontDirectoryUriIndex;

        private readonly GlyphFont font;

        /// <summary>
        /// Supplies Axes, Win32Styles and the adjusted family and face names, so simulated faces
        /// report their simulated weight and style rather than the font's own.
        /// </summary>
        private readonly GlyphFontAdjustedData fontAdjustedData;

        /// <summary>
        /// Identifier.
        /// </summary>
        public new GlyphTypefaceIdentifier Id { get; }

        /// <summary>
        /// Derives the adjusted data from the simulations named in the identifier and marks the
        /// face as not Win32-simulated.
        /// </summary>
        internal CanonicalGlyphTypeface(GlyphTypefaceIdentifier id, int fontDirectoryUriIndex, GlyphFont font) : this(id, fontDirectoryUriIndex, font, font.AdjustedData.ToSimulated(id.StyleSimulations), false) { }

        /// <summary>
        /// Used by the simulation factories, which pass already-adjusted data and choose the Win32
        /// flag themselves.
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

        internal override int FontDirectoryUriIndex => fontDirectoryUriIndex;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new CanonicalGlyphFontFamily FontFamily { get; private set; }

        protected override CanonicalFontFamily FontFamilyCore => FontFamily;

        /// <summary>
        /// The getter returns the adjusted axes; the setter always throws because a canonical face
        /// is read-only.
        /// </summary>
        public override TypefaceAxes Axes

        {
            get { return fontAdjustedData.Axes; }
            set { throw new NotSupportedException("The object is marked 'Read Only'."); }
        }

        internal void SetFontFamily(CanonicalGlyphFontFamily value)
        {
            this.FontFamily = value;
        }

        /// <summary>
        /// The cast throws InvalidCastException if given a family of another CanonicalFontFamily
        /// subtype.
        /// </summary>
        internal override void SetFontFamily(CanonicalFontFamily value)
        {
            SetFontFamily((CanonicalGlyphFontFamily)value);
        }

        internal CanonicalWin32FontFamily Win32FontFamily { get; private set; }

        internal void SetWin32FontFamily(CanonicalWin32FontFamily value)
        {
            this.Win32FontFamily = value;
        }

        internal StyleSimulations Win32Styles => fontAdjustedData.Win32Styles;

        /// <summary>
        /// True only for faces built by CreateSimulatedWin32BoldFace or
        /// CreateSimulatedWin32ItalicFace.
        /// </summary>
        internal bool IsWin32Simulated { get; }

        /// <summary>
        /// Read from the identifier's flags, so it holds for faces from both bold factories and
        /// from the public constructor when the identifier requests bold.
        /// </summary>
        public override bool IsBoldSimulated => (Id.StyleSimulations & StyleSimulations.BoldSimulation) != 0;

        public override bool IsObliqueSimulated => (Id.StyleSimulations & StyleSimulations.ItalicSimulation) != 0;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IEnumerable<KeyValuePair<CultureInfo, string>> AdjustedFamilyNames => fontAdjustedData.FamilyNames;

        internal override IEnumerable<KeyValuePair<CultureInfo, string>> AdjustedFaceNames => fontAdjustedData.FaceNames;

        internal FontFormat GlyphOutlineFormat => font.Format;


        /// <summary>
        /// Converts design units to em units; for example, a height of 2400 in a 2048-unit em gives
        /// 1.171875.
        /// </summary>
        public double Height => ((double)font.Height) / font.UnitsPerEm;


        public override double Baseline => ((double)font.Baseline) / font.UnitsPerEm;

        internal override double BaselineWithHalfLineGap => font.BaselineWithHalfLineGap / font.UnitsPerEm;

        public override double LineSpacing => ((double)font.LineSpacing) / font.UnitsPerEm;


        public override double CapsHeight
        {
            get
            {
                return ((double)font.CapsHeight) / font.UnitsPerEm;
            }
            set { throw new NotSupportedException("The object is marked 'Read Only'."); }
        }


        public override double XHeight
        {
            get
            {
                return ((double)font.XHeight) / font.UnitsPerEm;
            }
            set { throw new NotSupportedException("The object is marked 'Read Only'."); }
        }


        public override double UnderlinePosition
        {
            get
            {
                return ((double)font.UnderlinePosition) / font.UnitsPerEm;
            }
            set { throw new NotSupportedException("The object is marked 'Read Only'."); }
        }


        public override double UnderlineThickness
        {
            get
            {
                return ((double)font.UnderlineThickness) / font.UnitsPerEm;
            }
            set { throw new NotSupportedException("The object is marked 'Read Only'."); }
        }


        public override double StrikethroughPosition
        {
            get
            {
                return ((double)font.StrikethroughPosition) / font.UnitsPerEm;
            }
            set { throw new NotSupportedException("The object is marked 'Read Only'."); }
        }


        public override double StrikethroughThickness
        {
            get
            {
                var thickness = font.StrikethroughThickness;
                // A font that stores a zero strikethrough thickness borrows the underline
                // thickness; for example, 0 and 102 with 2048 units per em gives about 0.0498.
                if (thickness == 0) thickness = font.UnderlineThickness;
                return ((double)thickness) / font.UnitsPerEm;
            }
            set { throw new NotSupportedException("The object is marked 'Read Only'."); }
        }

        public override ushort EmbeddingRightsOpenType => font.EmbeddingRightsOpenType;

        internal bool IsVariable => font.IsVariable;

        public bool Symbol => font.Symbol;

        internal int UnitsPerEm => font.UnitsPerEm;

        public int GlyphCount => font.GlyphCount;

        public FontEmbeddingRight EmbeddingRights => font.EmbeddingRights;

        public double Version => font.Version;

        public ICharacterToGlyphProvider CharacterToGlyph => font.CharacterToGlyph;

        internal IGlyphMetricsProvider NumberOfContours => font.NumberOfContours;

        public IGlyphMetricsProvider AdvanceWidths
        {
            get
            {
                // Without an advance-width table the zero provider is returned as is, so bold
                // simulation never widens it.
                IGlyphMetricsProvider provider = font.AdvanceWidths;
                if (provider == null) return ZeroGlyphMetricsProvider.Instance;
                if (IsBoldSimulated) provider = new BoldSimulationGlyphMetricsProvider(font.UnitsPerEm, provider, font.NumberOfContours);
                return provider;
            }
        }

        public IGlyphMetricsProvider AdvanceHeights
        {
            get
            {
                IGlyphMetricsProvider provider = font.AdvanceHeights;
                // Without advance heights every glyph gets ascender plus the absolute descender;
                // for example, 1854 and -434 give 2288. This fallback is still widened below when
                // bold is simulated.
                if (provider == null) provider = new UniformGlyphMetricsProvider(font.Ascender + Math.Abs(font.Descender));
                if (IsBoldSimulated) provider = new BoldSimulationGlyphMetricsProvider(font.UnitsPerEm, provider, font.NumberOfContours);
                return provider;
            }
        }

        /// <param name="glyphMetricsProvider">AdvanceWidths/AdvanceHeights/LeftSideBearings/RightSideBearings/TopSideBearings/BottomSideBearings/DistancesFromHorizontalBaselineToBlackBoxBottom.</param>
        public IDictionary<ushort, double> GetGlyphMetrics(IGlyphMetricsProvider glyphMetricsProvider)
        {
            // Builds a lazy dictionary keyed by glyph index from 0 to GlyphCount - 1 whose values
            // are the provider's design units divided by UnitsPerEm, computed on each read.
            return new GlyphMetricsDictionary(font.GlyphCount, font.UnitsPerEm, glyphMetricsProvider);
        }

        public IGlyphMetricsProvider LeftSideBearings
        {
            get
            {
                // A missing table yields the shared zero provider, so callers never receive null
                // here.
                IGlyphMetricsProvider provider = font.LeftSideBearings;
                if (provider == null) return ZeroGlyphMetricsProvider.Instance;
                if (IsObliqueSimulated) throw new TODOException("Update left side bearings the same way as WPF does.");
                return provider;
            }
        }

        public IGlyphMetricsProvider RightSideBearings
        {
            get
            {
                IGlyphMetricsProvider provider = font.RightSideBearings;
                if (IsObliqueSimulated) throw new TODOException("Update right side bearings the same way as WPF does.");
                if (IsBoldSimulated) throw new TODOException("Update right side bearings the same way as WPF does for 135 out of 279 (19 out of 116 Windows) font files.");
                return provider;
            }
        }

        public IGlyphMetricsProvider TopSideBearings
        {
            get
            {
                IGlyphMetricsProvider provider = font.TopSideBearings;
                // A missing top-bearing table falls back to the zero provider.
                if (provider == null)
                {
                    if (IsBoldSimulated && font.AdvanceHeights == null) throw new TODOException("Update top side bearings the same way as WPF does it for file:///C:/WINDOWS/FONTS/REFSPCL.TTF.");
                    return ZeroGlyphMetricsProvider.Instance;
                }
                return provider;
            }
        }

        /// <summary>
        /// Both of these fall back to the zero provider when the font lacks the data.
        /// </summary>
        public IGlyphMetricsProvider BottomSideBearings => font.BottomSideBearings ?? ZeroGlyphMetricsProvider.Instance;

        public IGlyphMetricsProvider DistancesFromHorizontalBaselineToBlackBoxBottom => font.DistancesFromHorizontalBaselineToBlackBoxBottom ?? ZeroGlyphMetricsProvider.Instance;


        public IDictionary<CultureInfo, string> FamilyNames
        {
            get
            {
                // An empty name set is reported as null rather than as an empty dictionary.
                var result = GetStrings(FontStringId.FamilyName).SortCultures();
                return result.Count > 0 ? result : null;
            }
        }


        /// <summary>
        /// Unlike FamilyNames and FaceNames, this and the following name properties return the
        /// sorted dictionary even when it is empty.
        /// </summary>
        public IDictionary<CultureInfo, string> Win32FamilyNames => GetStrings(FontStringId.Win32FamilyName).SortCultures();

        public IDictionary<CultureInfo, string> FaceNames
        {
            get
            {
                var result = GetStrings(FontStringId.FaceName).SortCultures();
                return result.Count > 0 ? result : null;
            }
        }

        public IDictionary<CultureInfo, string> Win32FaceNames => GetStrings(FontStringId.Win32FaceName).SortCultures();

        public IDictionary<CultureInfo, string> VersionStrings => GetStrings(FontStringId.VersionString).SortCultures();

        public IDictionary<CultureInfo, string> Descriptions => GetStrings(FontStringId.Description).SortCultures();

        public IDictionary<CultureInfo, string> ManufacturerNames => GetStrings(FontStringId.ManufacturerName).SortCultures();

        public IDictionary<CultureInfo, string> DesignerNames => GetStrings(FontStringId.DesignerName).SortCultures();

        public IDictionary<CultureInfo, string> DesignerUrls => GetStrings(FontStringId.DesignerUrl).SortCultures();

        public IDictionary<CultureInfo, string> VendorUrls => GetStrings(FontStringId.VendorUrl).SortCultures();

        public IDictionary<CultureInfo, string> LicenseDescriptions => GetStrings(FontStringId.LicenseDescription).SortCultures();

        public IDictionary<CultureInfo, string> Copyrights => GetStrings(FontStringId.Copyright).SortCultures();

        public IDictionary<CultureInfo, string> Trademarks => GetStrings(FontStringId.Trademark).SortCultures();

        public IDictionary<CultureInfo, string> SampleTexts => GetStrings(FontStringId.SampleText).SortCultures();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFontInfo PdfFontInfo => font.PdfFontInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string postScriptName;

        /// <summary>
        /// Looked up once and cached; a font without a primary English entry caches an empty
        /// string, so the null check stops later calls from repeating the lookup.
        /// </summary>
        internal string PostScriptName
        {
            get
            {
                if (postScriptName == null)
                {
                    var entry = font.GetStrings(FontStringId.PostScriptName).GetPrimaryEnglishEntry();
                    if (entry.Value != null) postScriptName = entry.Value;
                    else postScriptName = string.Empty;
                }

                return postScriptName;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal FontDescriptor FontDescriptor => font.FontDescriptor;

        /// <summary>
        /// Nullable cache, so the font's Panose value is read on first access only.
        /// </summary>
        Panose1? panose;

        internal Panose1 Panose { get { if (panose == null) panose = font.Panose; return panose.GetValueOrDefault(); } }

        /// <summary>
        /// Symbol fonts always report the fixed value 2, whatever charset the font itself stores.
        /// </summary>
        internal byte Charset => Symbol ? (byte)2 : font.Charset;

        public Stream GetFontStream()
        {
            // Calls font.File.Open again on every call rather than reusing a stream.
            return font.File.Open();
        }

        public byte[] ComputeSubset(ICollection<ushort> glyphs)
        {
            return font.ComputeSubset(glyphs);
        }

        /// <summary>
        /// For family and face names, a null result is passed on as null, while an empty sequence
        /// falls back to the font's Win32 names; every other id is forwarded unchanged.
        /// </summary>
        internal IEnumerable<KeyValuePair<CultureInfo, string>> GetStrings(FontStringId stringId)
        {
            switch (stringId)
            {
                case FontStringId.FamilyName:
                    var result1 = font.GetStrings(FontStringId.FamilyName);
                    if (result1 == null) return null;
                    if (!result1.Any()) return font.GetStrings(FontStringId.Win32FamilyName); // fake Win32 name-ID 16 strings
                    return result1;
                case FontStringId.FaceName:
                    var result2 = font.GetStrings(FontStringId.FaceName);
                    if (result2 == null) return null;
                    if (!result2.Any()) return font.GetStrings(FontStringId.Win32FaceName); // fake Win32 name-ID 17 strings
                    return result2;
                default:
                    return font.GetStrings(stringId);
            }
        }

        protected override CanonicalTypeface CloneCore() => Clone();

        internal CanonicalGlyphTypeface Clone()
        {
            // MemberwiseClone is shallow, so the clone shares the font, adjusted data, identifier
            // and cached values; both family links start out null until the setters are called.
            var result = (CanonicalGlyphTypeface)MemberwiseClone();
            result.FontFamily = null;
            result.Win32FontFamily = null;
            return result;
        }

        internal bool IsOfHigherPriorityThan(CanonicalGlyphTypeface other)
        {
            // A face never outranks itself.
            if (ReferenceEquals(this, other)) return false;

            // Font folders must be processed first no matter what.
            int fontFolderPriorityComparison = this.fontDirectoryUriIndex - other.fontDirectoryUriIndex;
            // For example, indices 3 and 1 give a difference of 2, so this face wins; equal
            // indices defer to the font comparison.
            if (fontFolderPriorityComparison > 0) return true;
            if (fontFolderPriorityComparison < 0) return false;

            return font.IsOfHigherPriorityThan(other.font);
        }

        public override string ToString()
        {
            return base.ToString() + string.Format(", Win32FontFamily: {0}, Win32Styles: {1}, StyleSimulations: {2}, IsWin32Simulated: {3}", Win32FontFamily, Win32Styles, Id.StyleSimulations, IsWin32Simulated);
        }

        /// <summary>
        /// Groups faces by style and stretch, because the weight in the key is replaced by Normal;
        /// per group, at most one simulated bold face is added to simulatedFaces.
        /// </summary>
        internal static void CreateSimulatedBoldFaces(IEnumerable<CanonicalGlyphTypeface> faces, ICollection<CanonicalGlyphTypeface> simulatedFaces)
        {
            foreach (var facesWithTheSameWeightStyleAndStretch in faces.GroupBy(face => { var axes = face.Axes; return new TypefaceAxes(axes.Style, FontWeights.Normal, axes.Stretch); }))
            {
                // find heaviest face
                int lightestWeight = 0;
                CanonicalGlyphTypeface lightestFace = null;
                // lightestWeight ends up holding the largest OpenType weight in the group, since
                // it starts at 0 and only grows; on ties the first face seen is kept.
                foreach (var otherFace in facesWithTheSameWeightStyleAndStretch)
                {
                    int otherWeight = otherFace.Axes.Weight.ToOpenTypeWeight();
                    if (otherWeight > lightestWeight)
                    {
                        lightestWeight = otherWeight;
                        lightestFace = otherFace;
                    }
                }

                // create simulated faces
                if (lightestWeight >= 350 && lightestWeight <= 550)
                {
                    // The new face shares the font and directory index, adds BoldSimulation to the
                    // identifier's flags, is not Win32-simulated and has no family set.
                    simulatedFaces.Add(new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(lightestFace.Id.FontUri, lightestFace.Id.StyleSimulations | StyleSimulations.BoldSimulation), lightestFace.fontDirectoryUriIndex, lightestFace.font, lightestFace.fontAdjustedData.ToSimulatedBold(), false));
                }
            }
        }

        internal static void CreateSimulatedObliqueFaces(IEnumerable<CanonicalGlyphTypeface> faces, ICollection<CanonicalGlyphTypeface> simulatedFaces)
        {
            // Groups faces by weight and stretch, because the style in the key is replaced by
            // Normal, and adds at most one simulated oblique face per group.
            foreach (var facesWithTheSameWeightStyleAndStretch in faces.GroupBy(face => { var axes = face.Axes; return new TypefaceAxes(FontStyles.Normal, axes.Weight, axes.Stretch); }))
            {
                // find normal face (if any) and check if oblique face already exists
                CanonicalGlyphTypeface normalFace = null;
                CanonicalGlyphTypeface obliqueFace = null;
                // An Oblique face ends the scan; each Normal face seen replaces the previous one,
                // so the last Normal face is the source. Italic faces neither suppress nor supply
                // a simulation.
                foreach (var otherFace in facesWithTheSameWeightStyleAndStretch)
                {
                    var style = otherFace.Axes.Style;
                    if (style == FontStyles.Oblique)
                    {
                        obliqueFace = otherFace;
                        break;
                    }
                    else if (style == FontStyles.Normal)
                    {
                        normalFace = otherFace;
                        if (obliqueFace != null) break;
                    }
                }

                // create simulated faces
                if (obliqueFace == null && normalFace != null)
                {
                    // Adds ItalicSimulation to the source's flags and uses oblique-adjusted data;
                    // font and directory index are shared.
                    simulatedFaces.Add(new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(normalFace.Id.FontUri, normalFace.Id.StyleSimulations | StyleSimulations.ItalicSimulation), normalFace.fontDirectoryUriIndex, normalFace.font, normalFace.fontAdjustedData.ToSimulatedOblique(), false));
                }
            }
        }

        /// <summary>
        /// Marked as Win32-simulated and placed in the source's font family; the Win32 family link
        /// is left unset.
        /// </summary>
        internal static CanonicalGlyphTypeface CreateSimulatedWin32BoldFace(CanonicalGlyphTypeface face)
        {
            var result = new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(face.Id.FontUri, face.Id.StyleSimulations | StyleSimulations.BoldSimulation), face.fontDirectoryUriIndex, face.font, face.fontAdjustedData.ToSimulatedWin32Bold(), true);
            result.SetFontFamily(face.FontFamily);
            return result;
        }

        /// <summary>
        /// The italic counterpart of CreateSimulatedWin32BoldFace, using Win32 oblique-adjusted
        /// data and ItalicSimulation.
        /// </summary>
        internal static CanonicalGlyphTypeface CreateSimulatedWin32ItalicFace(CanonicalGlyphTypeface face)
        {
            var result = new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(face.Id.FontUri, face.Id.StyleSimulations | StyleSimulations.ItalicSimulation), face.fontDirectoryUriIndex, face.font, face.fontAdjustedData.ToSimulatedWin32Oblique(), true);
            result.SetFontFamily(face.FontFamily);
            return result;
        }

        /// <summary>
        /// Equality is delegated to GlyphTypefaceExtensions.EqualsCore.
        /// </summary>
        bool IEquatable<IGlyphTypeface>.Equals(IGlyphTypeface other) => GlyphTypefaceExtensions.EqualsCore(this, other);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        GlyphTypefaceIdentifier IGlyphTypeface._id => Id;

        /// <summary>
        /// A canonical face is its own canonical instance, and assigning a different one throws.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalGlyphTypeface IGlyphTypeface._canonical { get => this; set => throw new InvalidOperationException(); }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IGlyphTypeface.IsCanonical => true;

        /// <summary>
        /// Singleton returning 0 for any glyph index; the private constructor keeps Instance as the
        /// only object.
        /// </summary>
        sealed class ZeroGlyphMetricsProvider : IGlyphMetricsProvider
        {
            ZeroGlyphMetricsProvider() { }

            public static readonly ZeroGlyphMetricsProvider Instance = new ZeroGlyphMetricsProvider();

            public int this[int glyphIndex] => 0;
        }


        /// <summary>
        /// Returns the same design-unit value for every glyph index.
        /// </summary>
        sealed class UniformGlyphMetricsProvider : IGlyphMetricsProvider
        {
            readonly int value;

            public UniformGlyphMetricsProvider(int value) => this.value = value;

            public int this[int glyphIndex] => value;
        }

        /// <summary>
        /// Wraps another provider and widens its values to account for simulated bold.
        /// </summary>
        sealed class BoldSimulationGlyphMetricsProvider : IGlyphMetricsProvider
        {
            readonly int increment;
            readonly IGlyphMetricsProvider provider;
            readonly IGlyphMetricsProvider numberOfContours;

            public BoldSimulationGlyphMetricsProvider(int unitsPerEm, IGlyphMetricsProvider provider, IGlyphMetricsProvider numberOfContours)
            {
                // Two percent of the em, rounded; for example, 2048 gives 41 and 1000 gives 20.
                this.increment = (int)(unitsPerEm * 0.02 + 0.5);
                this.provider = provider;
                this.numberOfContours = numberOfContours;
            }

            public int this[int glyphIndex]
            {
                get
                {
                    int value = provider[glyphIndex];
                    // Zero values stay zero, and so do glyphs with no contours when a contour
                    // provider exists; for example, an advance of 1229 for a glyph with 2 contours
                    // in a 2048-unit em becomes 1270.
                    return value == 0 || (numberOfContours != null && numberOfContours[glyphIndex] == 0) ? value : value + increment;
                }
            }
        }

        [DebuggerDisplay("{DebuggerDisplay,nq}")]
        [DebuggerTypeProxy(typeof(DictionaryDebugView<ushort, double>))]
        sealed class GlyphMetricsDictionary : IDictionary<ushort, double>
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly int unitsPerEm;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            readonly IGlyphMetricsProvider provider;

            internal GlyphMetricsDictionary(int glyphCount, int unitsPerEm, IGlyphMetricsProvider provider)
            {
                this.Count = glyphCount;
                this.unitsPerEm = unitsPerEm;
                this.provider = provider;
            }

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            [Obfuscation(Exclude = true)]
            private string DebuggerDisplay => string.Format(null, "Count = {0}", Count);

            public bool IsReadOnly => true;

            public int Count { get; }

            public ICollection<ushort> Keys
            {
                get
                {
                    // Allocates a new array on every call.
                    var result = new ushort[Count];
                    for (ushort i = 0; i < result.Length; i++) result[i] = i;
                    return result;
                }
            }

            public ICollection<double> Values
            {
                get
                {
                    var result = new double[Count];
                    for (ushort i = 0; i < result.Length; i++) result[i] = this[i];
                    return result;
                }
            }

            public double this[ushort key]
            {
                get
                {
                    // For example, 1229 design units in a 2048-unit em gives about 0.6001.
                    return ((double)provider[key]) / unitsPerEm;
                }
                set { throw new NotSupportedException(); }
            }

            public bool TryGetValue(ushort key, out double value)
            {
                if (ContainsKey(key)) { value = this[key]; return true; }
                // A key outside the range reports false and sets the value to NaN.
                value = double.NaN;
                return false;
            }

            /// <summary>
            /// Every index below Count is present, because keys are dense.
            /// </summary>
            public bool ContainsKey(ushort key) => key < Count;

            public bool Contains(KeyValuePair<ushort, double> item)
            {
                // Compares the stored value by exact double equality, so a rounded value will not
                // match.
                return ContainsKey(item.Key) && item.Value == this[item.Key];
            }

            public void Add(ushort key, double value) { throw new NotSupportedException(); }

            public void Add(KeyValuePair<ushort, double> item) { throw new NotSupportedException(); }

            /// <summary>
            /// Removal quietly returns false, while Add and Clear throw.
            /// </summary>
            public bool Remove(ushort key) => false;

            public bool Remove(KeyValuePair<ushort, double> item) => false;

            public void Clear() { throw new NotSupportedException(); }

            public void CopyTo(KeyValuePair<ushort, double>[] array, int arrayIndex)
            {
                // Writes Count pairs starting at arrayIndex; the array must have room for them.
                for (ushort i = 0; i < Count; i++) array[arrayIndex + i] = new KeyValuePair<ushort, double>(i, this[i]);
            }

            public IEnumerator<KeyValuePair<ushort, double>> GetEnumerator()
            {
                // Yields pairs lazily in ascending glyph-index order, computing each value as it
                // is reached.
                for (ushort i = 0; i < Count; i++) yield return new KeyValuePair<ushort, double>(i, this[i]);
            }

            IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        }
    }
}
