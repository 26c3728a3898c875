/*
 * Builds two lookup tables of CultureInfo objects once, in the static constructor: one keyed by
 * lowercased culture name and one keyed by LCID. Both are filled from every culture the runtime
 * reports, plus three cultures fetched by LCID. All public lookups read only these tables, so a
 * culture absent at type initialization is never returned later. CreateSpecificCulture falls back
 * to the text before the first hyphen, and GetCultures filters the name table by CultureTypes
 * flags.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace RalsaLin
{
    [System.Diagnostics.CodeAnalysis.SuppressMessage("カルチャに固有でない文字列の大文字と小文字を区別しない操作", "CA1305:カルチャに固有でない文字列の大文字と小文字を区別しない操作")]
    internal static class CultureInfoProvider
    {
        /// <summary>
        /// Keys are lowercased names, and the first culture seen for a name wins, so a later
        /// culture with the same name is ignored.
        /// </summary>
        private static readonly Dictionary<string, CultureInfo> cachedCulturesByName = new();
        /// <summary>
        /// Entries with LCID 4096 are never stored here, so those cultures can only be found by
        /// name.
        /// </summary>
        private static readonly Dictionary<int, CultureInfo> cachedCulturesByLcid = new();

        /// <summary>
        /// This and JapaneseJapan are set at the end of the static constructor, read from the name
        /// table after it is full.
        /// </summary>
        public static readonly CultureInfo EnglishUnitedStates;
        public static readonly CultureInfo JapaneseJapan;

        static CultureInfoProvider()
        {
            // The three LCIDs are fetched lazily while the foreach runs, and any that throws
            // ArgumentException is skipped. Because they are appended after the runtime's list, a
            // name already present keeps its earlier entry.
            var additionals = GetFromCultureInfo(3098, 2074, 1034);

            // ロケールを大文字小文字無視で管理する
            foreach (var culture in CultureInfo.GetCultures(CultureTypes.AllCultures).Concat(additionals))
            {
                // Invariant lowercasing lets GetCultureInfo("EN-us") and "en-US" reach the same
                // entry.
                var name = culture.Name.ToLowerInvariant();
                if (!cachedCulturesByName.ContainsKey(name))
                {
                    cachedCulturesByName.Add(name, culture);
                }
                var lcid = culture.LCID;
                if (lcid != 4096)
                {
                    if (!cachedCulturesByLcid.ContainsKey(lcid))
                    {
                        cachedCulturesByLcid.Add(lcid, culture);
                    }
                    else
                    {
                        // When a second culture shares an LCID, the slot is overwritten with
                        // whatever CultureInfo.GetCultureInfo returns for that number, instead of
                        // keeping the first culture seen.
                        TryGetFromCultureInfo(lcid, out var cultureExists);
                        cachedCulturesByLcid[lcid] = cultureExists!;
                    }
                }
            }

            // The lookup lowercases the name, so the casing written here does not matter; the !
            // assumes both names were present in the runtime's list.
            EnglishUnitedStates = GetCultureInfo("en-US")!;
            JapaneseJapan = GetCultureInfo("ja-JP")!;
        }

        /// <summary>
        /// An unknown name returns null instead of throwing, while a null name throws, because
        /// ToLowerInvariant is called on it.
        /// </summary>
        public static CultureInfo? GetCultureInfo(string name)
            => cachedCulturesByName.TryGetValue(name.ToLowerInvariant(), out var cache) ? cache : null;

        /// <summary>
        /// Returns null for any LCID that was not stored, including 4096.
        /// </summary>
        public static CultureInfo? GetCultureInfo(int culture)
            => cachedCulturesByLcid.TryGetValue(culture, out var cache) ? cache : null;
        /// <summary>
        /// The full name is tried first; otherwise only the text before the first '-' is tried. For
        /// example, "en-XX" falls back to "en", and "zh-Hant-XX" falls back to "zh", not "zh-Hant".
        /// A name with no hyphen, or with an unknown prefix, gives null.
        /// </summary>
        public static CultureInfo? CreateSpecificCulture(string name)
        {
            var culture = GetCultureInfo(name);
            if (culture is null)
            {
                for (var i = 0; i < name.Length; i++)
                {
                    if ('-' == name[i])
                    {
                        culture = GetCultureInfo(name[..i]);
                        break;
                    }
                }
            }
            return culture;
        }

        /// <summary>
        /// 指定した <see cref="CultureTypes"/> 条件に一致するカルチャのリストを返します。
        /// </summary>
        /// <param name="types">照会する <see cref="CultureTypes"/> 値。</param>
        /// <returns>指定した <see cref="CultureTypes"/> 条件に一致するカルチャ。</returns>
        public static IEnumerable<CultureInfo> GetCultures(CultureTypes types) => types switch
        {
            CultureTypes.NeutralCultures => GetCulturesByType(CultureTypes.NeutralCultures, new[] { string.Empty }),
            CultureTypes.SpecificCultures => GetCulturesByType(CultureTypes.SpecificCultures, removedCultureNames: new[] { string.Empty }),
            CultureTypes.InstalledWin32Cultures => GetCulturesByType(CultureTypes.InstalledWin32Cultures, removedCultureNames: new[] { "zh-CHS", "zh-CHT" }),
            CultureTypes.AllCultures => cachedCulturesByName.Values,
            CultureTypes.UserCustomCulture => Empty<CultureInfo>.Array,
            _ => GetCulturesByType(types),
        };

        /// <summary>
        /// Turns the ArgumentException thrown for an unknown name into a false result with null
        /// output; any other exception propagates.
        /// </summary>
        private static bool TryGetFromCultureInfo(string name, out CultureInfo? cultureInfo)
        {
            try
            {
                cultureInfo = CultureInfo.GetCultureInfo(name);
                return true;
            }
            catch (ArgumentException)
            {
                cultureInfo = null;
                return false;
            }
        }

        /// <summary>
        /// This is the LCID form used by the static constructor and GetFromCultureInfo, with the
        /// same handling of ArgumentException.
        /// </summary>
        private static bool TryGetFromCultureInfo(int culture, out CultureInfo? cultureInfo)
        {
            try
            {
                cultureInfo = CultureInfo.GetCultureInfo(culture);
                return true;
            }
            catch (ArgumentException)
            {
                cultureInfo = null;
                return false;
            }
        }

        /// <summary>
        /// This is a lazy iterator that yields cultures in argument order and silently drops any
        /// LCID the runtime rejects.
        /// </summary>
        private static IEnumerable<CultureInfo> GetFromCultureInfo(params int[] cultures)
        {
            foreach (var culture in cultures)
            {
                if (TryGetFromCultureInfo(culture, out var cultureInfo))
                {
                    yield return cultureInfo!;
                }
            }
        }

        /// <summary>
        /// Added names are resolved through the name table and yielded first, and unknown ones are
        /// dropped. Then every cached culture is yielded if its CultureTypes shares at least one
        /// bit with types and its exact Name is not in the removed list.
        /// </summary>
        private static IEnumerable<CultureInfo> GetCulturesByType(CultureTypes types, ICollection<string>? addedCultureNames = null, ICollection<string>? removedCultureNames = null)
        {
            if (addedCultureNames is not null)
            {
                foreach (var addedCultureName in addedCultureNames)
                {
                    if (GetCultureInfo(addedCultureName) is { } addedCultureInfo)
                    {
                        yield return addedCultureInfo;
                    }
                }
            }
            foreach (var culture in cachedCulturesByName.Values)
            {
                // A culture passes if it matches any one requested flag, not all of them. The
                // removed-name check is case-sensitive, since it compares the culture's original
                // Name.
                if ((culture.CultureTypes & types) == 0 || removedCultureNames?.Contains(culture.Name) == true)
                {
                    continue;
                }
                yield return culture;
            }
        }
    }
}
