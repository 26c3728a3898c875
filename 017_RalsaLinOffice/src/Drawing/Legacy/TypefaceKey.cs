/*
 * Value key for a font request: a font name plus a regular, bold, italic or bold-italic style,
 * compared case-insensitively by name. The static constructor reflects over the WPF FontStyles,
 * FontWeights and FontStretches properties to build name tables and one regex that finds those
 * words inside a font name. CreateFontFamily strips the matched words to get the family name.
 * CreateTypeface takes style, weight and stretch from the explicit flags first, then from words in
 * the name, then from a value shared by every face of the family, and finally Normal.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Common;

namespace RalsaLin.Office.Drawing.Legacy
{
    internal readonly struct TypefaceKey : IEquatable<TypefaceKey>
    {
        /// <summary>
        /// Word-to-value tables filled once by the static constructor; lookups ignore case.
        /// </summary>
        private static readonly IDictionary<string, FontStyle> fontStyles;
        private static readonly IDictionary<string, FontWeight> fontWeights;
        private static readonly IDictionary<string, FontStretch> fontStretches;
        /// <summary>
        /// Matches any key of the three tables as a whole word, capturing it in the Option group.
        /// </summary>
        private static readonly Regex typefaceRegex;

        private readonly string fontName;
        private readonly TypefaceStyle style;

        static TypefaceKey()
        {
            fontStyles = new Dictionary<string, FontStyle>(StringComparer.OrdinalIgnoreCase);
            fontWeights = new Dictionary<string, FontWeight>(StringComparer.OrdinalIgnoreCase);
            fontStretches = new Dictionary<string, FontStretch>(StringComparer.OrdinalIgnoreCase);
            foreach (var property in typeof(FontStyles).GetProperties(BindingFlags.Static | BindingFlags.Public))
            {
                // Normal is left out so that word is never stripped from a name or taken as a
                // style hint; Regular is left out of the weights for the same reason.
                if (property.PropertyType == typeof(FontStyle) && property.Name != "Normal")
                {
                    fontStyles.Add(property.Name, (FontStyle)property.GetValue(null, null));
                }
            }

            foreach (var property2 in typeof(FontWeights).GetProperties(BindingFlags.Static | BindingFlags.Public))
            {
                if (property2.PropertyType == typeof(FontWeight) && property2.Name != "Normal" &&
                    property2.Name != "Regular")
                {
                    fontWeights.Add(property2.Name, (FontWeight)property2.GetValue(null, null));
                }
            }

            foreach (var property3 in typeof(FontStretches).GetProperties(BindingFlags.Static | BindingFlags.Public))
            {
                if (property3.PropertyType == typeof(FontStretch) && property3.Name != "Normal")
                {
                    fontStretches.Add(property3.Name, (FontStretch)property3.GetValue(null, null));
                }
            }

            // Aliases not taken from the WPF properties: "Demi" maps to DemiBold and "Narrow" to
            // Condensed.
            fontWeights.Add("Demi", FontWeights.DemiBold);
            fontStretches.Add("Narrow", FontStretches.Condensed);
            var stringBuilder = new System.Text.StringBuilder();
            foreach (var text in fontStyles.Keys)
            {
                stringBuilder.Append(text).Append('|');
            }

            foreach (var text2 in fontWeights.Keys)
            {
                stringBuilder.Append(text2).Append('|');
            }

            foreach (var text3 in fontStretches.Keys)
            {
                stringBuilder.Append(text3).Append('|');
            }

            // Removes the trailing '|' so the alternation has no empty branch, which would match
            // at every word boundary.
            stringBuilder.Length--;
            var staticFontStyles = stringBuilder.ToString();
            // The prefix (\s*|-) lets a match take leading spaces or one hyphen, so "Arial Bold"
            // and "Arial-Bold" both reduce to "Arial". The \b on both sides keeps words inside
            // longer words, such as "Boldface", from matching, so the order of the alternatives
            // does not matter.
            TypefaceKey.typefaceRegex = new Regex(@"(\s*|-)\b(?<Option>" + staticFontStyles + @")\b", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.CultureInvariant);
        }

        public static TypefaceKey Create(string fontName, bool italic, bool bold)
        {
            return new TypefaceKey(fontName, TypefaceKey.CreateStyle(italic, bold));
        }

        /// <summary>
        /// Packs the two flags into one of four styles; IsBold and IsItalic unpack it.
        /// </summary>
        private static TypefaceStyle CreateStyle(bool italic, bool bold)
        {
            if (bold && italic)
            {
                return TypefaceStyle.BoldItalic;
            }

            if (bold)
            {
                return TypefaceStyle.Bold;
            }

            if (italic)
            {
                return TypefaceStyle.Italic;
            }

            return TypefaceStyle.Regular;
        }

        public TypefaceKey(string fontName, TypefaceStyle style)
        {
            // A null name is rejected because equality, hashing and every regex lookup read it.
            if (fontName is null)
            {
                throw new ArgumentNullException(nameof(fontName));
            }

            this.fontName = fontName;
            this.style = style;
        }

        public string FontName => this.fontName;

        public bool IsItalic => this.style == TypefaceStyle.Italic || this.style == TypefaceStyle.BoldItalic;

        public bool IsBold => this.style == TypefaceStyle.Bold || this.style == TypefaceStyle.BoldItalic;

        /// <summary>
        /// For example, "Arial Bold Italic" gives the family "Arial"; the stripped words still act
        /// as hints in CreateTypeface.
        /// </summary>
        public FontFamily CreateFontFamily(Uri baseUri)
        {
            return CreateFontFamily(baseUri, GetFontFamilyName(this.fontName));
        }

        private static string GetFontFamilyName(string fontName)
        {
            return typefaceRegex.Replace(fontName, string.Empty).Trim();
        }

        /// <summary>
        /// With a base URI, the family is looked up by the "./#Name" reference, which WPF resolves
        /// against fonts at that location; without one, it is an installed family name.
        /// </summary>
        private static FontFamily CreateFontFamily(Uri baseUri, string familyName)
        {
            if (baseUri is null)
            {
                return new FontFamily(familyName);
            }

            return new FontFamily(baseUri, "./#" + familyName);
        }

        public Typeface CreateTypeface(FontFamily fontFamily)
        {
            IEnumerable<Typeface> typefaces = null;
            // Each aspect falls back from the key, to the single value shared by all faces of the
            // family, to Normal. The ??= calls GetTypefaces at most once, and only when some
            // aspect needs it.
            return new Typeface(fontFamily, this.GetFontStyle() ?? TypefaceKey.GetSingleFontStyle(typefaces ??= fontFamily.GetTypefaces()) ?? FontStyles.Normal, this.GetFontWeight() ?? TypefaceKey.GetSingleFontWeight(typefaces ??= fontFamily.GetTypefaces()) ?? FontWeights.Normal, this.GetFontStretch() ?? TypefaceKey.GetSingleFontStretch(typefaces ??= fontFamily.GetTypefaces()) ?? FontStretches.Normal);
        }

        /// <summary>
        /// The italic flag wins; otherwise the first name word found in the style table, such as
        /// "Oblique", is used.
        /// </summary>
        private FontStyle? GetFontStyle()
        {
            if (this.IsItalic)
            {
                return new FontStyle?(FontStyles.Italic);
            }

            var matches = TypefaceKey.typefaceRegex.Matches(this.fontName);
            foreach (var match in matches)
            {
                var capture = ((Match)match).Groups["Option"].Value;
                if (fontStyles.TryGetValue(capture, out var result))
                {
                    return new FontStyle?(result);
                }
            }

            return null;
        }

        /// <summary>
        /// Returns a value only when every face agrees; an empty family or a mix of styles returns
        /// null.
        /// </summary>
        private static FontStyle? GetSingleFontStyle(IEnumerable<Typeface> typefaces)
        {
            FontStyle? fontStyle = null;
            foreach (var typeface in typefaces)
            {
                if (fontStyle is null)
                {
                    fontStyle = typeface.Style;
                }
                else if (typeface.Style != fontStyle)
                {
                    fontStyle = null;
                    return fontStyle;
                }
            }

            return fontStyle;
        }

        /// <summary>
        /// For a bold key, a heavier word in the name such as "Black" is kept, while a lighter or
        /// equal word gives plain Bold, so "Arial Light" requested bold gives Bold. For a regular
        /// key, the first weight word in the name is used as it is.
        /// </summary>
        private FontWeight? GetFontWeight()
        {
            if (this.IsBold)
            {
                var matches = TypefaceKey.typefaceRegex.Matches(this.fontName);
                foreach (var match in matches)
                {
                    var capture = ((Match)match).Groups["Option"].Value;
                    if (fontWeights.TryGetValue(capture, out var w) && w > FontWeights.Bold)
                    {
                        return new FontWeight?(w);
                    }
                }

                return new FontWeight?(FontWeights.Bold);
            }

            var matches2 = TypefaceKey.typefaceRegex.Matches(this.fontName);
            foreach (var match2 in matches2)
            {
                var capture2 = ((Match)match2).Groups["Option"].Value;
                if (fontWeights.TryGetValue(capture2, out var w2))
                {
                    return new FontWeight?(w2);
                }
            }

            return null;
        }

        private static FontWeight? GetSingleFontWeight(IEnumerable<Typeface> typefaces)
        {
            FontWeight? fontWeight = null;
            foreach (var typeface in typefaces)
            {
                if (fontWeight is null)
                {
                    fontWeight = typeface.Weight;
                }
                else if (typeface.Weight != fontWeight)
                {
                    fontWeight = null;
                    return fontWeight;
                }
            }

            return fontWeight;
        }

        /// <summary>
        /// Stretch comes only from name words, for example "Narrow" gives Condensed, because the
        /// key carries no stretch flag.
        /// </summary>
        private FontStretch? GetFontStretch()
        {
            var matches = TypefaceKey.typefaceRegex.Matches(this.fontName);
            foreach (var match in matches)
            {
                var capture = ((Match)match).Groups["Option"].Value;
                if (fontStretches.TryGetValue(capture, out var result))
                {
                    return new FontStretch?(result);
                }
            }

            return null;
        }

        /// <summary>
        /// Same agreement rule as GetSingleFontStyle: null unless every face has the same stretch.
        /// </summary>
        private static FontStretch? GetSingleFontStretch(IEnumerable<Typeface> typefaces)
        {
            FontStretch? fontStretch = null;
            foreach (var typeface in typefaces)
            {
                if (fontStretch is null)
                {
                    fontStretch = typeface.Stretch;
                }
                else if (typeface.Stretch != fontStretch)
                {
                    fontStretch = null;
                    return fontStretch;
                }
            }

            return fontStretch;
        }

        public bool Equals(TypefaceKey other)
        {
            // Names are compared ignoring case, so "arial" and "Arial" with the same style are
            // equal keys.
            return this.style == other.style && string.Equals(this.fontName, other.fontName, StringComparison.OrdinalIgnoreCase);
        }

        public override bool Equals(object obj) => obj is TypefaceKey other && this.Equals(other);

        public override int GetHashCode()
        {
            return this.fontName.GetHashCode() ^ this.style.GetHashCode();
        }

        public override string ToString()
        {
            // For example, "Arial BoldItalic" for a bold-italic Arial key.
            return string.Format(CultureInfo.InvariantCulture, "{0} {1}", this.fontName, this.style);
        }
    }
}
