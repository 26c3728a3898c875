/*
 * Identifies a typeface by a font name and one of four styles, and compares names ignoring case.
 * The static constructor fills lookups for style, weight and stretch words from the public static
 * properties of the WPF FontStyles, FontWeights and FontStretches classes. It also builds one
 * regex that matches any of those words. That regex strips the words from the font name to get the
 * family name, and finds them to choose style, weight and stretch in CreateTypeface. There the
 * italic and bold flags are considered first, then words in the name, then a value shared by every
 * typeface of the family, and finally Normal.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;

namespace RalsaLin.Drawing.Legacy
{
    /// <summary>
    /// Used to identify a typeface in the <see cref="TypefaceCache"/>.
    /// </summary>
    internal readonly struct TypefaceKey : IEquatable<TypefaceKey>
    {
        #region Fields

        /// <summary>
        /// Each lookup is keyed by property name, ignoring case; for example, "Bold" maps to
        /// FontWeights.Bold.
        /// </summary>
        private static readonly IDictionary<string, FontStyle> fontStyles;
        private static readonly IDictionary<string, FontWeight> fontWeights;
        private static readonly IDictionary<string, FontStretch> fontStretches;
        /// <summary>
        /// Matches any style, weight or stretch word as a whole word, together with the whitespace
        /// or hyphen before it.
        /// </summary>
        private static readonly Regex typefaceRegex;

        private readonly string fontName;
        private readonly TypefaceStyle style;

        #endregion
        #region Constructors

        static TypefaceKey()
        {
            fontStyles = new Dictionary<string, FontStyle>(StringComparer.OrdinalIgnoreCase);
            fontWeights = new Dictionary<string, FontWeight>(StringComparer.OrdinalIgnoreCase);
            fontStretches = new Dictionary<string, FontStretch>(StringComparer.OrdinalIgnoreCase);

            // Normal, and Regular for weights, are left out, so those words stay part of a family
            // name and never count as an option.
            foreach (var p in typeof(FontStyles).GetProperties(BindingFlags.Static | BindingFlags.Public))
            {
                if (p.PropertyType == typeof(FontStyle) && p.Name != nameof(FontStyles.Normal))
                    fontStyles.Add(p.Name, (FontStyle)p.GetValue(null, null));
            }

            foreach (var p in typeof(FontWeights).GetProperties(BindingFlags.Static | BindingFlags.Public))
            {
                if (p.PropertyType == typeof(FontWeight) && p.Name != nameof(FontWeights.Normal) && p.Name != nameof(FontWeights.Regular))
                    fontWeights.Add(p.Name, (FontWeight)p.GetValue(null, null));
            }

            foreach (var p in typeof(FontStretches).GetProperties(BindingFlags.Static | BindingFlags.Public))
            {
                if (p.PropertyType == typeof(FontStretch) && p.Name != nameof(FontStretches.Normal))
                    fontStretches.Add(p.Name, (FontStretch)p.GetValue(null, null));
            }

            // Extra aliases: "Demi" means DemiBold and "Narrow" means Condensed.
            fontWeights.Add("Demi", FontWeights.DemiBold);
            fontStretches.Add("Narrow", FontStretches.Condensed);

            var sb = new StringBuilder();

            foreach (var style in fontStyles.Keys)
                sb.Append(style).Append('|');

            foreach (var weight in fontWeights.Keys)
                sb.Append(weight).Append('|');

            foreach (var stretch in fontStretches.Keys)
                sb.Append(stretch).Append('|');

            // Drops the trailing '|' so that the alternation ends with a word.
            --sb.Length;

            // In "Arial-Bold" the hyphen and "Bold" match, and in "Arial Bold Italic" both " Bold"
            // and " Italic" match. The \b on each side keeps "Bold" from matching inside
            // "ExtraBold" or "BoldItalic".
            typefaceRegex = new Regex(@"(\s*|-)\b(?<Option>" + sb.ToString() + @")\b", RegexOptions.IgnoreCase | RegexOptions.CultureInvariant | RegexOptions.Compiled);
        }

        /// <summary>
        /// Creates a unique key for a typeface.
        /// </summary>
        public static TypefaceKey Create(string fontName, bool italic, bool bold)
        {
            return new TypefaceKey(fontName, CreateStyle(italic, bold));
        }

        /// <summary>
        /// Folds the two flags into one of four styles; IsItalic and IsBold recover them.
        /// </summary>
        private static TypefaceStyle CreateStyle(bool italic, bool bold)
        {
            if (bold & italic)
                return TypefaceStyle.BoldItalic;

            if (bold)
                return TypefaceStyle.Bold;

            if (italic)
                return TypefaceStyle.Italic;

            return TypefaceStyle.Regular;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="TypefaceKey"/> struct.
        /// </summary>
        public TypefaceKey(string fontName, TypefaceStyle style)
        {
            if (fontName == null)
                throw new ArgumentNullException(nameof(fontName));

            this.fontName = fontName;
            this.style = style;
        }

        #endregion

        /// <summary>
        /// Gets the font name of this typeface.
        /// </summary>
        public string FontName { get { return fontName; } }

        /// <summary>
        /// Gets a boolean value indicating whether this typeface is italic.
        /// </summary>
        public bool IsItalic { get { return style == TypefaceStyle.Italic || style == TypefaceStyle.BoldItalic; } }

        /// <summary>
        /// Gets a boolean value indicating whether this typeface is bold.
        /// </summary>
        public bool IsBold { get { return style == TypefaceStyle.Bold || style == TypefaceStyle.BoldItalic; } }

        /// <summary>
        /// Creates a font family for this typeface.
        /// </summary>
        public Text.Common.FontFamily CreateFontFamily(Uri? baseUri)
        {
            // Strips every option word from the name, so "Times New Roman Bold Italic" gives
            // "Times New Roman".
            return CreateFontFamily(baseUri, GetFontFamilyName(fontName));
        }

        private static string GetFontFamilyName(string fontName)
        {
            return typefaceRegex.Replace(fontName, string.Empty).Trim();
        }

        /// <summary>
        /// With a baseUri, the family is addressed as "./#Name" relative to that location;
        /// otherwise it is addressed by plain name.
        /// </summary>
        private static Text.Common.FontFamily CreateFontFamily(Uri? baseUri, string familyName)
        {
            if (baseUri == null)
                return new Text.Common.FontFamily(familyName);
            else
                return new Text.Common.FontFamily(baseUri, $"./#{familyName}");
        }

        /// <summary>
        /// Creates a typeface for this key.
        /// </summary>
        public Text.Common.Typeface CreateTypeface(Text.Common.FontFamily fontFamily)
        {
            // The family's typefaces are fetched with ??= at most once, and only when a name-based
            // lookup returns null. For "Arial Narrow" with the bold flag, the name has no style
            // word, so the family's shared style or Normal is used. The weight is Bold from the
            // flag, and "Narrow" gives Condensed.
            IEnumerable<Text.Common.Typeface>? typefaces = null;

            var style = GetFontStyle() ?? GetSingleFontStyle(typefaces ??= fontFamily.GetTypefaces()) ?? FontStyles.Normal;

            var weight = GetFontWeight() ?? GetSingleFontWeight(typefaces ??= fontFamily.GetTypefaces()) ?? FontWeights.Normal;

            var stretch = GetFontStretch() ?? GetSingleFontStretch(typefaces ??= fontFamily.GetTypefaces()) ?? FontStretches.Normal;

            return new Text.Common.Typeface(fontFamily, style, weight, stretch);
        }

        #region FontStyle

        /// <summary>
        /// The italic flag wins. Otherwise the first matched word that is a style, such as
        /// "Oblique", is used; matched weight or stretch words are skipped.
        /// </summary>
        private FontStyle? GetFontStyle()
        {
            if (IsItalic)
                return FontStyles.Italic;

            foreach (Match match in typefaceRegex.Matches(fontName))
            {
                var option = match.Groups["Option"].Value;
                if (fontStyles.TryGetValue(option, out var style))
                    return style;
            }

            return null;
        }

        /// <summary>
        /// Returns a style only when every typeface agrees; mixed styles or an empty family give
        /// null.
        /// </summary>
        private static FontStyle? GetSingleFontStyle(IEnumerable<Text.Common.Typeface> typefaces)
        {
            FontStyle? result = null;

            foreach (var t in typefaces)
            {
                if (result is null)
                {
                    result = t.Style;
                }
                else if (result != t.Style)
                {
                    result = null;
                    break;
                }
            }

            return result;
        }

        #endregion
        #region FontWeight

        /// <summary>
        /// With the bold flag, a weight word heavier than Bold, such as "Black", is kept, and
        /// anything else, such as "Light", gives Bold. Without the flag, the first weight word
        /// wins, so "Arial Semibold" gives SemiBold.
        /// </summary>
        private FontWeight? GetFontWeight()
        {
            if (IsBold)
            {
                foreach (Match match in typefaceRegex.Matches(fontName))
                {
                    var option = match.Groups["Option"].Value;
                    if (fontWeights.TryGetValue(option, out var weight) && weight > FontWeights.Bold)
                        return weight;
                }

                return FontWeights.Bold;
            }

            foreach (Match match in typefaceRegex.Matches(fontName))
            {
                var option = match.Groups["Option"].Value;
                if (fontWeights.TryGetValue(option, out var weight))
                    return weight;
            }

            return null;
        }

        /// <summary>
        /// Same rule as for style: a weight is returned only if all typefaces share it.
        /// </summary>
        private static FontWeight? GetSingleFontWeight(IEnumerable<Text.Common.Typeface> typefaces)
        {
            FontWeight? result = null;

            foreach (var t in typefaces)
            {
                if (result is null)
                {
                    result = t.Weight;
                }
                else if (result != t.Weight)
                {
                    result = null;
                    break;
                }
            }

            return result;
        }

        #endregion
        #region FontStretch

        /// <summary>
        /// The first stretch word wins, so "Arial Narrow" gives Condensed.
        /// </summary>
        private FontStretch? GetFontStretch()
        {
            foreach (Match match in typefaceRegex.Matches(fontName))
            {
                var option = match.Groups["Option"].Value;
                if (fontStretches.TryGetValue(option, out var stretch))
                    return stretch;
            }

            return null;
        }

        private static FontStretch? GetSingleFontStretch(IEnumerable<Text.Common.Typeface> typefaces)
        {
            FontStretch? result = null;

            foreach (var t in typefaces)
            {
                if (result is null)
                {
                    result = t.Stretch;
                }
                else if (result != t.Stretch)
                {
                    result = null;
                    break;
                }
            }

            return result;
        }

        #endregion

        #region IEquatable<TypefaceKey> Members

        /// <summary>
        /// The name is compared with OrdinalIgnoreCase, so "Arial" and "ARIAL" with the same style
        /// are equal.
        /// </summary>
        public bool Equals(TypefaceKey other)
        {
            return style == other.style && string.Equals(fontName, other.fontName, StringComparison.OrdinalIgnoreCase);
        }

        #endregion

        /// <summary>
        /// Null or any other type gives false.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is TypefaceKey))
                return false;

            return Equals((TypefaceKey)obj);
        }

        public override int GetHashCode()
        {
            return fontName.GetHashCode() ^ style.GetHashCode();
        }

        public override string ToString()
        {
            // Formatted with the invariant culture, for example "Arial BoldItalic".
            return FormattableString.Invariant($"{fontName} {style}");
        }
    }
}
