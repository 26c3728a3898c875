using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// A language by its IETF tag, one instance a tag (so instances compare by reference), with
    /// the culture that text in it is shaped with.
    /// </summary>
    internal sealed class Language
    {
        private static readonly Dictionary<string, Language> languages = new Dictionary<string, Language>(StringComparer.OrdinalIgnoreCase);

        private Language(string ietfLanguageTag)
        {
            IetfLanguageTag = ietfLanguageTag;
        }

        public string IetfLanguageTag { get; }

        public static Language EnglishUnitedStates { get; } = GetLanguage("en-US");

        /// <summary>The language of the current UI culture.</summary>
        public static Language Current => GetLanguage(System.Globalization.CultureInfo.CurrentUICulture.IetfLanguageTag);

        public static Language GetLanguage(string ietfLanguageTag)
        {
            ietfLanguageTag = ietfLanguageTag ?? string.Empty;
            lock (languages)
            {
                if (!languages.TryGetValue(ietfLanguageTag, out Language language))
                    languages.Add(ietfLanguageTag, language = new Language(ietfLanguageTag));
                return language;
            }
        }

        /// <summary>The culture of the tag, or the invariant culture when the tag names none.</summary>
        public System.Globalization.CultureInfo CompatibleCulture
        {
            get
            {
                try
                {
                    return System.Globalization.CultureInfo.GetCultureInfoByIetfLanguageTag(IetfLanguageTag);
                }
                catch (ArgumentException)
                {
                    return System.Globalization.CultureInfo.InvariantCulture;
                }
            }
        }

        /// <summary>This language, then each broader one its tag names ("de-CH", "de"), then the neutral language.</summary>
        public IEnumerable<Language> MatchingLanguages
        {
            get
            {
                string tag = IetfLanguageTag;
                while (tag.Length > 0)
                {
                    yield return GetLanguage(tag);
                    int dash = tag.LastIndexOf('-');
                    tag = dash < 0 ? string.Empty : tag.Substring(0, dash);
                }
                yield return GetLanguage(string.Empty);
            }
        }

        public override string ToString() => IetfLanguageTag;
    }

    /// <summary>
    /// Names a font family: a friendly name (one or more families separated by commas, each
    /// optionally "location#name" relative to the base URI) or a canonical one (a single family
    /// name at a resolved location).
    /// </summary>
    internal readonly struct FontFamilyIdentifier : IEquatable<FontFamilyIdentifier>
    {
        public static readonly FontFamilyIdentifier Empty = default;

        /// <summary>A canonical identifier of no location: it resolves to no font.</summary>
        public static readonly FontFamilyIdentifier Unresolved = new FontFamilyIdentifier(null, string.Empty);

        private FontFamilyIdentifier(Uri baseUri, string familyName)
        {
            BaseUri = baseUri;
            FamilyName = familyName;
        }

        public Uri BaseUri { get; }

        public string FamilyName { get; }

        public bool IsEmpty => string.IsNullOrEmpty(FamilyName);

        public bool IsResolved => BaseUri != null && !IsEmpty;

        private string[] Tokens => IsEmpty ? new string[0] : Array.ConvertAll(FamilyName.Split(','), token => token.Trim());

        /// <summary>The number of families the (friendly) name lists.</summary>
        public int Count => Tokens.Length;

        /// <summary>The canonical identifier of the index-th family the name lists.</summary>
        public FontFamilyIdentifier this[int index] => CanonicalFonts.GetCanonicalFontFamilyIdentifiers(this, Count)[index];

        public static FontFamilyIdentifier Create(Uri baseUri, string familyName) => new FontFamilyIdentifier(baseUri, familyName);

        public static FontFamilyIdentifier CreateFriendly(Uri baseUri, string familyName) => new FontFamilyIdentifier(baseUri, familyName);

        public static FontFamilyIdentifier CreateFriendly(Uri baseUri, string familyName, string location)
            => new FontFamilyIdentifier(baseUri, string.IsNullOrEmpty(location) ? familyName : location + "#" + familyName);

        /// <summary>The friendly identifier of a canonical one: its name at its location.</summary>
        public static FontFamilyIdentifier CreateFriendly(FontFamilyIdentifier canonicalId)
            => new FontFamilyIdentifier(canonicalId.BaseUri, "./#" + canonicalId.FamilyName);

        public static FontFamilyIdentifier CreateCanonical(Uri baseUri, string familyName) => new FontFamilyIdentifier(baseUri, familyName);

        /// <summary>The canonical identifiers of the families that a friendly identifier lists.</summary>
        public static FontFamilyIdentifier[] CreateCanonical(FontFamilyIdentifier friendlyId, int tokenCount)
        {
            string[] tokens = friendlyId.Tokens;
            var result = new FontFamilyIdentifier[tokens.Length];
            for (int i = 0; i < tokens.Length; i++)
                result[i] = CreateCanonicalFromToken(friendlyId.BaseUri, tokens[i]);
            return result;
        }

        /// <summary>The canonical identifier of a friendly identifier that names one family.</summary>
        public static FontFamilyIdentifier CreateCanonical(FontFamilyIdentifier normalizedId, object unused)
            => normalizedId.Count == 0 ? Unresolved : CreateCanonicalFromToken(normalizedId.BaseUri, normalizedId.Tokens[0]);

        private static FontFamilyIdentifier CreateCanonicalFromToken(Uri baseUri, string token)
        {
            int hash = token.IndexOf('#');
            if (hash < 0)
                return new FontFamilyIdentifier(baseUri, token);
            string location = token.Substring(0, hash), name = token.Substring(hash + 1);
            Uri uri = baseUri != null ? new Uri(baseUri, location) : Uri.TryCreate(location, UriKind.Absolute, out Uri absolute) ? absolute : null;
            return new FontFamilyIdentifier(uri, name);
        }

        public bool Equals(FontFamilyIdentifier other) => FamilyName == other.FamilyName && BaseUri == other.BaseUri;

        public override bool Equals(object obj) => obj is FontFamilyIdentifier other && Equals(other);

        public override int GetHashCode() => (FamilyName?.GetHashCode() ?? 0) ^ (BaseUri?.GetHashCode() ?? 0);

        public override string ToString() => BaseUri == null ? FamilyName : BaseUri + "#" + FamilyName;
    }

    internal interface IWpfFontPackageProvider
    {
        WpfFontPackage FontPackage { get; }
    }

    /// <summary>
    /// One map of a composite font: the Unicode ranges ("0000-007F,0100-017F") it covers, the
    /// family it sends them to, the scale applied, and the language it is for (any when null).
    /// </summary>
    internal sealed class FontFamilyMap
    {
        public string Unicode { get; set; } = "0000-10FFFF";

        public string Target { get; set; }

        public double Scale { get; set; } = 1.0;

        public Language Language { get; set; }

        internal FontFamilyMapCollection Parent { get; private set; }

        internal void SetParent(FontFamilyMapCollection parent) => Parent = parent;

        /// <summary>A map of every character, for any language and unscaled.</summary>
        internal bool IsSimple => Language == null && Scale == 1.0 && (Unicode == "0000-10FFFF" || Unicode == "0000-FFFF");

        public FontFamilyMap Clone() => new FontFamilyMap { Unicode = Unicode, Target = Target, Scale = Scale, Language = Language };

        /// <summary>
        /// The canonical family the map sends its characters to, its target read beside the
        /// composite family that holds the map; the null font family where none is found.
        /// </summary>
        internal CanonicalFontFamily GetCanonical()
        {
            if (string.IsNullOrEmpty(Target))
                return CanonicalFonts.NullFontFamily;
            var id = FontFamilyIdentifier.CreateFriendly(Parent?.FontFamily?.Id.BaseUri, Target);
            return CanonicalFonts.GetCanonicalFontFamily(CanonicalFonts.GetCanonicalFontFamilyIdentifier(id)) ?? CanonicalFonts.NullFontFamily;
        }

        /// <summary>Whether the character is in one of the map's ranges.</summary>
        internal bool InRange(int ch)
        {
            string text = Unicode ?? string.Empty;
            int index = 0;
            while (index < text.Length)
            {
                if (!ParseHexNumber(text, ref index, out int first))
                    return false;
                int last = first;
                if (index < text.Length && text[index] == '-')
                {
                    index++;
                    if (!ParseHexNumber(text, ref index, out last))
                        return false;
                }
                if (ch >= first && ch <= last)
                    return true;
                while (index < text.Length && (text[index] == ',' || char.IsWhiteSpace(text[index])))
                    index++;
            }
            return false;
        }

        /// <summary>Whether a map for the first language serves text in the second (a map for no language serves any).</summary>
        internal static bool MatchLanguage(Language familyMapLanguage, Language language)
        {
            if (familyMapLanguage == null)
                return true;
            if (language == null)
                return false;
            foreach (Language matching in language.MatchingLanguages)
                if ((object)matching == familyMapLanguage)
                    return true;
            return false;
        }

        /// <summary>Reads a hexadecimal number at the index (blanks before it skipped); the index ends after it.</summary>
        internal static bool ParseHexNumber(string text, ref int index, out int value)
        {
            while (index < text.Length && char.IsWhiteSpace(text[index]))
                index++;
            int start = index;
            value = 0;
            while (index < text.Length && Uri.IsHexDigit(text[index]) && index - start < 8)
                value = value * 16 + Uri.FromHex(text[index++]);
            return index > start;
        }
    }

    /// <summary>The metrics of the characters of a device font, by character code; read-only once set so.</summary>
    internal sealed class CharacterMetricsDictionary : Dictionary<int, CharacterMetrics>
    {
        public static readonly CharacterMetricsDictionary Empty = new CharacterMetricsDictionary { IsReadOnly = true };

        public bool IsReadOnly { get; set; }

        public void Add(KeyValuePair<int, CharacterMetrics> entry) => Add(entry.Key, entry.Value);

        public CharacterMetricsDictionary Clone()
        {
            var clone = new CharacterMetricsDictionary();
            foreach (var entry in this)
                clone.Add(entry.Key, entry.Value);
            return clone;
        }
    }

    /// <summary>
    /// The metrics of a character, in ems: black box, baseline and side bearings, read from and
    /// written as "width,height,baseline,left,right,top,bottom".
    /// </summary>
    internal sealed class CharacterMetrics
    {
        public CharacterMetrics(double blackBoxWidth, double blackBoxHeight, double baseline, double leftSideBearing, double rightSideBearing, double topSideBearing, double bottomSideBearing)
        {
            BlackBoxWidth = blackBoxWidth;
            BlackBoxHeight = blackBoxHeight;
            Baseline = baseline;
            LeftSideBearing = leftSideBearing;
            RightSideBearing = rightSideBearing;
            TopSideBearing = topSideBearing;
            BottomSideBearing = bottomSideBearing;
        }

        /// <summary>Reads the metrics text; with verify, a negative black box fails.</summary>
        public CharacterMetrics(string metrics, bool verify)
        {
            double[] values = new double[7];
            string[] parts = (metrics ?? string.Empty).Split(',');
            for (int i = 0; i < parts.Length && i < values.Length; i++)
                if (parts[i].Trim().Length > 0)
                    values[i] = double.Parse(parts[i], System.Globalization.CultureInfo.InvariantCulture);
            if (verify)
            {
                VerifyNonNegativeMultiplierOfEm(ref values[0], "BlackBoxWidth");
                VerifyNonNegativeMultiplierOfEm(ref values[1], "BlackBoxHeight");
            }
            BlackBoxWidth = values[0];
            BlackBoxHeight = values[1];
            Baseline = values[2];
            LeftSideBearing = values[3];
            RightSideBearing = values[4];
            TopSideBearing = values[5];
            BottomSideBearing = values[6];
        }

        public double BlackBoxWidth { get; }
        public double BlackBoxHeight { get; }
        public double Baseline { get; }
        public double LeftSideBearing { get; }
        public double RightSideBearing { get; }
        public double TopSideBearing { get; }
        public double BottomSideBearing { get; }

        public double AdvanceWidth => LeftSideBearing + BlackBoxWidth + RightSideBearing;

        public string Metrics => string.Join(",", Array.ConvertAll(new[] { BlackBoxWidth, BlackBoxHeight, Baseline, LeftSideBearing, RightSideBearing, TopSideBearing, BottomSideBearing },
            value => value.ToString(System.Globalization.CultureInfo.InvariantCulture)));

        internal static void VerifyNonNegativeMultiplierOfEm(ref double value, string name)
        {
            if (double.IsNaN(value) || value < 0)
                throw new ArgumentException(name + " must be a non-negative multiple of the em size.", name);
        }
    }

    /// <summary>A typeface of a family, as the family's typeface collection hands it out.</summary>
    internal sealed class FamilyTypeface
    {
        internal readonly CanonicalTypeface canonical;

        internal FamilyTypeface(CanonicalTypeface canonical) => this.canonical = canonical;
    }

    /// <summary>The index of a face among a Win32 family's four (regular, bold, italic, bold italic).</summary>
    internal enum Win32FontStyles
    {
        None = 0,
        Bold = 1,
        Italic = 2,
    }
}
