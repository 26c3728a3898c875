/*
 * Builds and exposes a composite font family: a set of family names, an ordered list of family
 * maps that route characters to other families, typefaces, and optional baseline and line spacing.
 * A zero baseline or line spacing means "not set", and the getters then fall back to the family
 * resolved from the first family map. Save writes the raw fields back through CompositeFamilyFont,
 * so unset values stay zero in the saved output. CreateWpf turns the same data into a WPF
 * composite FontFamily and copies only values that are non-zero.
 */
using RalsaLin.Collections;
using RalsaLin.Drawing.Text.Fonts.CompositeFamily;
using RalsaLin.Drawing.Text.Fonts.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// Represents a logical font face, which contains a group of typefaces for each particular style, weight, and stretch.
    /// Implemented: FamilyNames, FamilyMaps, Baseline, LineSpacing.
    /// </summary>
    internal sealed class CanonicalCompositeFontFamily : CanonicalFontFamily
    {
        /// <summary>
        /// In the second constructor this holds the reader's dictionary itself, not a copy, so
        /// changes made through FamilyNames are also seen by the CompositeFamilyFont it came from.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly LanguageSpecificStringDictionary familyNames;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly FontFamilyMapCollection familyMaps;

        /// <summary>
        /// Zero stands for "not set". The Baseline getter then returns the first mapped family's
        /// baseline, while Save and CreateWpf keep or skip the zero.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double baseline;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double lineSpacing;

        /// <summary>
        /// Builds an empty, unresolved family: an Unresolved identifier, directory index -1, no
        /// typefaces, no names and no family maps. Baseline and line spacing stay zero, so both
        /// getters fall back to CanonicalFonts.NullFontFamily until a map is added.
        /// </summary>
        internal CanonicalCompositeFontFamily()
            : base(FontFamilyIdentifier.Unresolved, -1, new List<CanonicalTypeface>())
        {
            this.familyNames = new LanguageSpecificStringDictionary(new Dictionary<Language, string>(), false);
            this.familyMaps = new FontFamilyMapCollection(this, new List<FontFamilyMap>());
        }

        /// <param name="font">The reader populates language specific family names and family maps.</param>
        internal CanonicalCompositeFontFamily(FontFamilyIdentifier id, int fontDirectoryUriIndex, CompositeFamilyFont font)
            : base(id, fontDirectoryUriIndex, font.FamilyTypefaces.ConvertAllToArray(item => item.Clone()))
        {
            // Baseline and line spacing are copied as read, without the range checks that the
            // setters apply.
            this.baseline = font.Baseline;
            this.lineSpacing = font.LineSpacing;
            this.familyNames = font.FamilyNames;
            // Each map is cloned and the collection is owned by this family. Changing a map later
            // does not alter the source font's list. The typefaces passed to the base constructor
            // are clones as well.
            this.familyMaps = new FontFamilyMapCollection(this, font.FamilyMaps.ConvertAllToList(item => item.Clone()));
        }

        public override bool IsComposite
        {
            get { return true; }
        }

        public override LanguageSpecificStringDictionary FamilyNames
        {
            get { return this.familyNames; }
        }

        public override FontFamilyMapCollection FamilyMaps
        {
            get { return this.familyMaps; }
        }

        public override double Baseline
        {
            // With no stored value, for example baseline 0 and a first map whose family reports
            // 0.9, this returns 0.9. With no maps it returns the null font family's value.
            get { return (this.baseline == 0) ? FirstFontFamily.Baseline : this.baseline; }
            set
            {
                VerifyChangeable();
                // The value is passed by ref, so the helper may adjust it before it is stored. The
                // stored field is then what Save and CreateWpf use.
                CharacterMetrics.VerifyNonNegativeMultiplierOfEm(ref value, "Baseline");
                this.baseline = value;
            }
        }

        public override double LineSpacing
        {
            get { return (this.lineSpacing == 0) ? FirstFontFamily.LineSpacing : this.lineSpacing; }
            set
            {
                VerifyChangeable();
                // The positive-only check throws on zero, so once a line spacing is set it cannot
                // be returned to "not set" through this setter. A value above 100 is clamped to
                // 100.
                CanonicalCompositeTypeface.VerifyPositiveMultiplierOfEm(ref value, "LineSpacing");
                this.lineSpacing = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CanonicalFontFamily FirstFontFamily
        {
            // Only the first map in collection order is used for the fallback metrics.
            // GetCanonical resolves that map's target to a canonical family.
            get { return (this.familyMaps.Count > 0) ? this.familyMaps[0].GetCanonical() : CanonicalFonts.NullFontFamily; }
        }

        internal void Save(Stream stream)
        {
            // Uses the raw fields, not the Baseline and LineSpacing getters, so a fallback value
            // is never written out in place of "not set".
            CompositeFamilyFont font = new CompositeFamilyFont(this.baseline, this.lineSpacing, this.familyNames, Typefaces, this.familyMaps, null);
            font.Save(stream);
        }

        internal void Save(string path)
        {
            CompositeFamilyFont font = new CompositeFamilyFont(this.baseline, this.lineSpacing, this.familyNames, Typefaces, this.familyMaps, null);
            font.Save(path);
        }

        /// <returns>A composite WPF font family when <paramref name="id" /> is <see cref="FontFamilyIdentifier.Empty" />, otherwise the base result.</returns>
        protected override System.Windows.Media.FontFamily CreateWpf(FontFamilyIdentifier id)
        {
            // Only an empty identifier builds a composite family from this object's data. Any
            // other identifier is handed to the base implementation.
            if (id.IsEmpty)
            {
                System.Windows.Media.FontFamily fontFamily = new System.Windows.Media.FontFamily();

                // Zero is skipped so that WPF keeps its own default instead of receiving an unset
                // value.
                if (this.baseline != 0)
                {
                    fontFamily.Baseline = this.baseline;
                }

                if (this.lineSpacing != 0)
                {
                    fontFamily.LineSpacing = this.lineSpacing;
                }

                foreach (var nameItem in this.familyNames)
                {
                    // Each language is converted to an XmlLanguage through its IETF tag. This is
                    // the key under which WPF stores the name.
                    fontFamily.FamilyNames.Add(System.Windows.Markup.XmlLanguage.GetLanguage(nameItem.Key.IetfLanguageTag), nameItem.Value);
                }

                foreach (FontFamilyMap familyMap in this.familyMaps)
                {
                    // A map without a language gets a null Language, which WPF treats as applying
                    // to any language.
                    fontFamily.FamilyMaps.Add(new System.Windows.Media.FontFamilyMap()
                    {
                        Unicode = familyMap.Unicode,
                        Target = familyMap.Target,
                        Scale = familyMap.Scale,
                        Language = (familyMap.Language != null) ? System.Windows.Markup.XmlLanguage.GetLanguage(familyMap.Language.IetfLanguageTag) : null,
                    });
                }

                // The foreach casts every typeface to CanonicalCompositeTypeface, so a typeface of
                // any other kind in this family throws InvalidCastException here.
                foreach (CanonicalCompositeTypeface typeface in Typefaces)
                {
                    TypefaceAxes axes = typeface.Axes;

                    System.Windows.Media.FamilyTypeface familyTypeface = new System.Windows.Media.FamilyTypeface()
                    {
                        Style = (System.Windows.FontStyle)axes.Style,
                        Weight = (System.Windows.FontWeight)axes.Weight,
                        Stretch = (System.Windows.FontStretch)axes.Stretch,
                        DeviceFontName = typeface.DeviceFontName,
                    };

                    // Each metric is copied only when non-zero, because zero is the value a
                    // typeface holds when the metric was never set.
                    if (typeface.CapsHeight != 0)
                    {
                        familyTypeface.CapsHeight = typeface.CapsHeight;
                    }

                    if (typeface.XHeight != 0)
                    {
                        familyTypeface.XHeight = typeface.XHeight;
                    }

                    if (typeface.UnderlinePosition != 0)
                    {
                        familyTypeface.UnderlinePosition = typeface.UnderlinePosition;
                    }

                    if (typeface.UnderlineThickness != 0)
                    {
                        familyTypeface.UnderlineThickness = typeface.UnderlineThickness;
                    }

                    if (typeface.StrikethroughPosition != 0)
                    {
                        familyTypeface.StrikethroughPosition = typeface.StrikethroughPosition;
                    }

                    if (typeface.StrikethroughThickness != 0)
                    {
                        familyTypeface.StrikethroughThickness = typeface.StrikethroughThickness;
                    }

                    foreach (var characterMetrics in typeface.DeviceFontCharacterMetrics)
                    {
                        // Each device-font entry is copied into a new WPF CharacterMetrics built
                        // from the entry's Metrics string.
                        familyTypeface.DeviceFontCharacterMetrics.Add(characterMetrics.Key, new System.Windows.Media.CharacterMetrics(characterMetrics.Value.Metrics));
                    }

                    fontFamily.FamilyTypefaces.Add(familyTypeface);
                }

                return fontFamily;
            }

            return base.CreateWpf(id);
        }
    }
}
