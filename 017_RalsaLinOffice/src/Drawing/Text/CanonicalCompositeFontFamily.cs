/*
 * Holds a composite font family's own family names, family maps, typefaces and optional baseline
 * and line spacing, which stay 0.0 until set. While 0.0, the Baseline and LineSpacing getters fall
 * back to the family reached through the first family map. Save rebuilds a CompositeFamilyFont
 * from the raw fields and writes it out. CreateWpf turns this data into a WPF FontFamily when the
 * identifier is empty, and skips zero-valued metrics so WPF keeps its own defaults. The typefaces
 * it walks must be CanonicalCompositeTypeface instances.
 */
using RalsaLin.Office.Drawing.Text.Fonts.CompositeFamily;
using RalsaLin.Office.Collections;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Media;

namespace RalsaLin.Office.Drawing.Text
{
    internal sealed class CanonicalCompositeFontFamily : CanonicalFontFamily
    {
        /// <summary>
        /// Builds an empty family. It has an unresolved identifier, directory index -1, no
        /// typefaces, an empty names dictionary and an empty map collection owned by this family.
        /// </summary>
        internal CanonicalCompositeFontFamily()
            : base(FontFamilyIdentifier.Unresolved, -1, new List<CanonicalTypeface>())
        {
            this.familyNames = new LanguageSpecificStringDictionary(new Dictionary<Language, string>(), false);
            this.familyMaps = new FontFamilyMapCollection(this, new List<FontFamilyMap>());
        }

        /// <summary>
        /// Each typeface is cloned before being handed to the base class, so the new family does
        /// not reuse the font's typeface objects. The family maps are cloned the same way.
        /// </summary>
        internal CanonicalCompositeFontFamily(FontFamilyIdentifier id, int fontDirectoryUriIndex, CompositeFamilyFont font)
            : base(id, fontDirectoryUriIndex, font.FamilyTypefaces.ConvertAllToArray(item => (CanonicalTypeface)item.Clone()))
        {
            baseline = font.Baseline;
            lineSpacing = font.LineSpacing;
            // The names dictionary is taken as is, without the cloning applied to typefaces and
            // maps.
            familyNames = font.FamilyNames;
            familyMaps = new FontFamilyMapCollection(this, font.FamilyMaps.ConvertAllToList(item => item.Clone()));
        }

        public override bool IsComposite
        {
            get
            {
                return true;
            }
        }

        public override LanguageSpecificStringDictionary FamilyNames
        {
            get
            {
                return familyNames;
            }
        }

        public override FontFamilyMapCollection FamilyMaps
        {
            get
            {
                return familyMaps;
            }
        }

        /// <summary>
        /// A stored 0.0 means unset and defers to FirstFontFamily. For example, a baseline of 0.0
        /// and a first map whose family has baseline 0.9 returns 0.9. The setter calls
        /// VerifyChangeable before validating, so a family that cannot change rejects the write
        /// before the value is examined.
        /// </summary>
        public override double Baseline
        {
            get
            {
                if (baseline == 0.0)
                {
                    return FirstFontFamily.Baseline;
                }

                return baseline;
            }
            set
            {
                VerifyChangeable();
                CharacterMetrics.VerifyNonNegativeMultiplierOfEm(ref value, nameof(Baseline));
                baseline = value;
            }
        }

        /// <summary>
        /// A stored 0.0 defers to FirstFontFamily, as for Baseline. The setter uses
        /// VerifyPositiveMultiplierOfEm, which rejects NaN, zero and negatives and clamps values
        /// above 100 to 100. Setting 150 stores 100, and a set value can never be 0.0.
        /// </summary>
        public override double LineSpacing
        {
            get
            {
                if (lineSpacing == 0.0)
                {
                    return FirstFontFamily.LineSpacing;
                }

                return lineSpacing;
            }
            set
            {
                VerifyChangeable();
                CanonicalCompositeTypeface.VerifyPositiveMultiplierOfEm(ref value, nameof(LineSpacing));
                lineSpacing = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CanonicalFontFamily FirstFontFamily
        {
            get
            {
                // With no family maps the fallback is CanonicalFonts.NullFontFamily, so Baseline
                // and LineSpacing still return a value for an empty family.
                if (familyMaps.Count <= 0)
                {
                    return CanonicalFonts.NullFontFamily;
                }

                // Only the first map is consulted, whatever its Unicode range or language.
                return familyMaps[0].GetCanonical();
            }
        }

        internal void Save(Stream stream)
        {
            // The raw fields are passed rather than the getters, so an unset baseline or line
            // spacing is saved as 0.0 and not as the fallback value.
            new CompositeFamilyFont(baseline, lineSpacing, familyNames, Typefaces, familyMaps, null).Save(stream);
        }

        internal void Save(string path)
        {
            // Same as the stream overload, but writes to a file path.
            new CompositeFamilyFont(baseline, lineSpacing, familyNames, Typefaces, familyMaps, null).Save(path);
        }

        protected override System.Windows.Media.FontFamily CreateWpf(FontFamilyIdentifier id)
        {
            // Only an empty identifier builds the WPF family from this in-memory data. Any other
            // identifier is resolved by the base class.
            if (id.IsEmpty)
            {
                var wpf = new System.Windows.Media.FontFamily();
                // Zero means unset here, so WPF's default is left in place.
                if (baseline != 0.0)
                {
                    wpf.Baseline = baseline;
                }
                if (lineSpacing != 0.0)
                {
                    wpf.LineSpacing = lineSpacing;
                }
                foreach (var familyName in familyNames)
                {
                    // Each language key is converted to a WPF XmlLanguage through its IETF tag.
                    wpf.FamilyNames.Add(XmlLanguage.GetLanguage(familyName.Key.IetfLanguageTag), familyName.Value);
                }
                foreach (var familyMap in familyMaps)
                {
                    // A map without a language gets a null WPF language.
                    wpf.FamilyMaps.Add(new System.Windows.Media.FontFamilyMap { Unicode = familyMap.Unicode, Target = familyMap.Target, Scale = familyMap.Scale, Language = familyMap.Language != null ? XmlLanguage.GetLanguage(familyMap.Language.IetfLanguageTag) : null });
                }

                // The foreach casts each entry, so a typeface that is not a
                // CanonicalCompositeTypeface throws InvalidCastException.
                foreach (CanonicalCompositeTypeface canonicalTypeace in Typefaces)
                {
                    var axes = canonicalTypeace.Axes;
                    // Style, weight and stretch are converted to the WPF axis types through
                    // explicit casts.
                    var wpfTypeface = new System.Windows.Media.FamilyTypeface { Style = (System.Windows.FontStyle)axes.Style, Weight = (System.Windows.FontWeight)axes.Weight, Stretch = (System.Windows.FontStretch)axes.Stretch, DeviceFontName = canonicalTypeace.DeviceFontName };
                    // Each decoration metric is copied only when nonzero, so a zero leaves the WPF
                    // typeface default untouched.
                    if (canonicalTypeace.CapsHeight != 0.0)
                    {
                        wpfTypeface.CapsHeight = canonicalTypeace.CapsHeight;
                    }
                    if (canonicalTypeace.XHeight != 0.0)
                    {
                        wpfTypeface.XHeight = canonicalTypeace.XHeight;
                    }
                    if (canonicalTypeace.UnderlinePosition != 0.0)
                    {
                        wpfTypeface.UnderlinePosition = canonicalTypeace.UnderlinePosition;
                    }
                    if (canonicalTypeace.UnderlineThickness != 0.0)
                    {
                        wpfTypeface.UnderlineThickness = canonicalTypeace.UnderlineThickness;
                    }
                    if (canonicalTypeace.StrikethroughPosition != 0.0)
                    {
                        wpfTypeface.StrikethroughPosition = canonicalTypeace.StrikethroughPosition;
                    }
                    if (canonicalTypeace.StrikethroughThickness != 0.0)
                    {
                        wpfTypeface.StrikethroughThickness = canonicalTypeace.StrikethroughThickness;
                    }
                    // Reading DeviceFontCharacterMetrics creates an empty dictionary when none
                    // exists, so this loop never sees null.
                    foreach (var deviceFontCharacterMetric in canonicalTypeace.DeviceFontCharacterMetrics)
                    {
                        wpfTypeface.DeviceFontCharacterMetrics.Add(deviceFontCharacterMetric.Key, new System.Windows.Media.CharacterMetrics(deviceFontCharacterMetric.Value.Metrics));
                    }
                    wpf.FamilyTypefaces.Add(wpfTypeface);
                }

                return wpf;
            }
            else
            {
                return base.CreateWpf(id);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly LanguageSpecificStringDictionary familyNames;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FontFamilyMapCollection familyMaps;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double baseline;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double lineSpacing;
    }
}
