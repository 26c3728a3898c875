/*
 * Caches a font's localized name lists and the single primary-language name picked from each.
 * GlyphFont.GetStrings supplies each list by string id, and entries with empty values are dropped.
 * The primary language comes from the Win32 family names, and each Primary*Name getter returns the
 * entry whose culture LCID matches it. Every cached value is held in a private Lazy struct that
 * records whether it has been computed, so a null result is kept and not fetched again.
 * ExtractFamilyAndFaceNames chooses between the WWS, typographic and Win32 lists. The getters
 * depend on each other: the Primary*Name getters read PrimaryLanguage, and PrimaryLanguage reads
 * Win32FamilyNames.
 */
namespace RalsaLin.Office.Drawing.Text.Fonts {
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using System.Linq;

    internal sealed class GlyphFontFamilyAndFace {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly GlyphFont font;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>> win32FamilyNames;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>> win32FaceNames;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>> familyNames;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>> faceNames;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>> wwsFamilyNames;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>> wwsFaceNames;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<CultureInfo> primaryLanguage;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<string> primaryWin32FamilyName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<string> primaryWin32FaceName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<string> primaryFamilyName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Lazy<string> primaryFaceName;

        internal GlyphFontFamilyAndFace(GlyphFont font) {
            this.font = font;
        }

        public IEnumerable<KeyValuePair<CultureInfo, string>> Win32FamilyNames {
            get {
                // The same check-then-fill pattern repeats in each list getter below; only the
                // FontStringId differs.
                if (!this.win32FamilyNames.isValueCreated) {
                    this.Initialize(ref this.win32FamilyNames, FontStringId.Win32FamilyName);
                }
                return this.win32FamilyNames.value;
            }
        }

        public IEnumerable<KeyValuePair<CultureInfo, string>> Win32FaceNames {
            get {
                if (!this.win32FaceNames.isValueCreated) {
                    this.Initialize(ref this.win32FaceNames, FontStringId.Win32FaceName);
                }
                return this.win32FaceNames.value;
            }
        }

        public IEnumerable<KeyValuePair<CultureInfo, string>> FamilyNames {
            get {
                if (!this.familyNames.isValueCreated) {
                    this.Initialize(ref this.familyNames, FontStringId.FamilyName);
                }
                return this.familyNames.value;
            }
        }

        public IEnumerable<KeyValuePair<CultureInfo, string>> FaceNames {
            get {
                if (!this.faceNames.isValueCreated) {
                    this.Initialize(ref this.faceNames, FontStringId.FaceName);
                }
                return this.faceNames.value;
            }
        }

        public IEnumerable<KeyValuePair<CultureInfo, string>> WWSFamilyNames {
            get {
                if (!this.wwsFamilyNames.isValueCreated) {
                    this.Initialize(ref this.wwsFamilyNames, FontStringId.WWSFamilyName);
                }
                return this.wwsFamilyNames.value;
            }
        }

        public IEnumerable<KeyValuePair<CultureInfo, string>> WWSFaceNames {
            get {
                if (!this.wwsFaceNames.isValueCreated) {
                    this.Initialize(ref this.wwsFaceNames, FontStringId.WWSFaceName);
                }
                return this.wwsFaceNames.value;
            }
        }

        public CultureInfo PrimaryLanguage {
            get {
                if (!this.primaryLanguage.isValueCreated) {
                    // The chosen entry supplies both the language and the Win32 family name, so
                    // both caches are filled in one step, and a later read of
                    // PrimaryWin32FamilyName returns this value without a second search.
                    KeyValuePair<CultureInfo, string> family = LocalizedStringsHelper.GetPrimaryEnglishEntry(this.Win32FamilyNames);
                    if (family.Key != null) {
                        this.primaryLanguage = new Lazy<CultureInfo>(family.Key);
                        this.primaryWin32FamilyName = new Lazy<string>(family.Value);
                    }
                    else {
                        // A null key means no entry was chosen; null is cached so the helper is
                        // not called again, and the Primary*Name getters then yield null.
                        this.primaryLanguage = new Lazy<CultureInfo>(null);
                        this.primaryWin32FamilyName = new Lazy<string>(null);
                    }
                }
                return this.primaryLanguage.value;
            }
        }

        public string PrimaryWin32FamilyName {
            get {
                if (!this.primaryWin32FamilyName.isValueCreated) {
                    // Initialize reads PrimaryLanguage first, which may set this same field; the
                    // assignment at the end of Initialize then replaces it with the LCID match.
                    this.Initialize(ref this.primaryWin32FamilyName, this.Win32FamilyNames);
                }
                return this.primaryWin32FamilyName.value;
            }
        }

        public string PrimaryWin32FaceName {
            get {
                if (!this.primaryWin32FaceName.isValueCreated) {
                    this.Initialize(ref this.primaryWin32FaceName, this.Win32FaceNames);
                }
                return this.primaryWin32FaceName.value;
            }
        }

        public string PrimaryFamilyName {
            get {
                if (!this.primaryFamilyName.isValueCreated) {
                    this.Initialize(ref this.primaryFamilyName, this.FamilyNames);
                }
                return this.primaryFamilyName.value;
            }
        }

        public string PrimaryFaceName {
            get {
                if (!this.primaryFaceName.isValueCreated) {
                    this.Initialize(ref this.primaryFaceName, this.FaceNames);
                }
                return this.primaryFaceName.value;
            }
        }

        /// <summary>
        /// Worked case: not conformant, WWSFamilyNames present but WWSFaceNames null; both outputs
        /// then fall back together, so the WWS family list is not kept on its own.
        /// </summary>
        public void ExtractFamilyAndFaceNames(bool isWWSConformant, out IEnumerable<KeyValuePair<CultureInfo, string>> fontFamily, out IEnumerable<KeyValuePair<CultureInfo, string>> faceName, out bool bypassFontDifferentiator, out bool isMalformed) {
            if (isWWSConformant) {
                // Each ?? falls back separately, so family and face may come from different
                // sources, e.g. typographic faces with Win32 families when FamilyNames is null.
                fontFamily = this.FamilyNames ?? this.Win32FamilyNames;
                faceName = this.FaceNames ?? this.Win32FaceNames;
                bypassFontDifferentiator = true;
            }
            else {
                fontFamily = this.WWSFamilyNames;
                faceName = this.WWSFaceNames;
                // WWS names are used only as a pair; if either is missing, both go to the fallback
                // below.
                if (fontFamily != null && faceName != null) {
                    bypassFontDifferentiator = true;
                }
                else {
                    fontFamily = this.FamilyNames ?? this.Win32FamilyNames;
                    faceName = this.FaceNames ?? this.Win32FaceNames;
                    // On the fallback path the differentiator is bypassed only when no primary
                    // language was found.
                    bypassFontDifferentiator = this.PrimaryLanguage == null;
                }
            }
            // Malformed means at least one output still has no list after every fallback.
            isMalformed = (fontFamily == null || faceName == null);
        }

        /// <summary>
        /// Builds one name list: null when the font has no non-empty value for stringId, the
        /// original sequence when every value is non-empty, and otherwise a filter that skips null
        /// or empty values. Example: {en-US:"Arial", fr-FR:""} sets both flags and yields a filter
        /// returning only the en-US entry.
        /// </summary>
        private void Initialize(ref Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>> field, FontStringId stringId) {
            IEnumerable<KeyValuePair<CultureInfo, string>> strings = this.font.GetStrings(stringId);
            if (strings == null) {
                // A null from GetStrings marks every cached field as created with null, including
                // the one aliased by field, so no getter queries the font again.
                this.SetNull();
                return;
            }

            bool isNonEmpty = false;
            bool hasEmpty = false;
            // The scan stops once both an empty and a non-empty value have been seen, because the
            // outcome cannot change after that.
            foreach (KeyValuePair<CultureInfo, string> str in strings) {
                if (string.IsNullOrEmpty(str.Value)) {
                    hasEmpty = true;
                    if (isNonEmpty) {
                        break;
                    }
                }
                else {
                    isNonEmpty = true;
                    if (hasEmpty) {
                        break;
                    }
                }
            }
            // Where is deferred, so the filter runs again over strings on each enumeration; an
            // empty sequence leaves isNonEmpty false and stores null.
            field = new Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>>(!isNonEmpty ? null : (!hasEmpty ? strings : strings.Where(str => !string.IsNullOrEmpty(str.Value))));
        }

        /// <summary>
        /// Picks the value of the first entry whose culture LCID equals that of PrimaryLanguage; a
        /// null list, a null primary language or no match stores null. Example: primary LCID 1033
        /// with entries fr-FR (1036) and en-US (1033) gives the en-US value.
        /// </summary>
        private void Initialize(ref Lazy<string> field, IEnumerable<KeyValuePair<CultureInfo, string>> strings) {
            string value = null;
            CultureInfo primaryLanguage;
            if (strings != null && (primaryLanguage = this.PrimaryLanguage) != null) {
                int lcid = primaryLanguage.LCID;
                foreach (KeyValuePair<CultureInfo, string> str in strings) {
                    if (str.Key != null && str.Key.LCID == lcid) {
                        value = str.Value;
                        break;
                    }
                }
            }
            field = new Lazy<string>(value);
        }

        private void SetNull() {
            this.win32FamilyNames = new Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>>(null);
            this.win32FaceNames = new Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>>(null);
            this.familyNames = new Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>>(null);
            this.faceNames = new Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>>(null);
            this.wwsFamilyNames = new Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>>(null);
            this.wwsFaceNames = new Lazy<IEnumerable<KeyValuePair<CultureInfo, string>>>(null);
            this.primaryLanguage = new Lazy<CultureInfo>(null);
            this.primaryWin32FamilyName = new Lazy<string>(null);
            this.primaryWin32FaceName = new Lazy<string>(null);
            this.primaryFamilyName = new Lazy<string>(null);
            this.primaryFaceName = new Lazy<string>(null);
        }

        /// <summary>
        /// Being nested in the class, this struct is used instead of System.Lazy by the members
        /// above. Its default value has isValueCreated false, and the constructor sets it true even
        /// for a null value, which is how a computed null is told apart from one not yet computed.
        /// </summary>
        private readonly struct Lazy<T> {
            internal readonly bool isValueCreated;
            internal readonly T value;

            internal Lazy(T value) {
                this.isValueCreated = true;
                this.value = value;
            }
        }
    }
}
