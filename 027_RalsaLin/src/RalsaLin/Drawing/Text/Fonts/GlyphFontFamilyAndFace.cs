/*
 * Caches a GlyphFont's localized name lists and primary names, each computed on first read and
 * kept afterwards. Every field uses the private Lazy struct, whose default value counts as not
 * created, so a cached null is never requested again. List properties go through the list overload
 * of Initialize, which queries font.GetStrings and drops empty names. PrimaryLanguage takes its
 * culture from the Win32 family names, and the other primary names take the entry with that
 * culture's LCID. ExtractFamilyAndFaceNames picks the family and face lists a caller uses.
 */
using System.Linq;

namespace RalsaLin.Drawing.Text.Fonts
{
	internal sealed class GlyphFontFamilyAndFace
	{
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly GlyphFont font;

		/// <summary>
		/// Each list holds culture and name pairs for one FontStringId. Null means no non-empty
		/// name was found, or SetNull ran after some id returned nothing.
		/// </summary>
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private Lazy<System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>>> win32FamilyNames, win32FaceNames, familyNames, faceNames, wwsFamilyNames, wwsFaceNames;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private Lazy<System.Globalization.CultureInfo> primaryLanguage;
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private Lazy<string> primaryWin32FamilyName, primaryWin32FaceName, primaryFamilyName, primaryFaceName;

		internal GlyphFontFamilyAndFace(GlyphFont font) => this.font = font;

		public System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> Win32FamilyNames
		{
			get
			{
				if (!win32FamilyNames.isValueCreated)
					Initialize(ref win32FamilyNames, FontStringId.Win32FamilyName);
				return win32FamilyNames.value;
			}
		}

		public System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> Win32FaceNames
		{
			get
			{
				if (!win32FaceNames.isValueCreated)
					Initialize(ref win32FaceNames, FontStringId.Win32FaceName);
				return win32FaceNames.value;
			}
		}

		public System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> FamilyNames
		{
			get
			{
				if (!familyNames.isValueCreated)
					Initialize(ref familyNames, FontStringId.FamilyName);
				return familyNames.value;
			}
		}

		public System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> FaceNames
		{
			get
			{
				if (!faceNames.isValueCreated)
					Initialize(ref faceNames, FontStringId.FaceName);
				return faceNames.value;
			}
		}

		public System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> WWSFamilyNames
		{
			get
			{
				if (!wwsFamilyNames.isValueCreated)
					Initialize(ref wwsFamilyNames, FontStringId.WWSFamilyName);
				return wwsFamilyNames.value;
			}
		}

		public System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> WWSFaceNames
		{
			get
			{
				if (!wwsFaceNames.isValueCreated)
					Initialize(ref wwsFaceNames, FontStringId.WWSFaceName);
				return wwsFaceNames.value;
			}
		}

		public System.Globalization.CultureInfo PrimaryLanguage
		{
			get
			{
				if (!primaryLanguage.isValueCreated)
				{
					// Reading this property also reads Win32FamilyNames and fills
					// primaryWin32FamilyName from the same entry.
					var entry = LocalizedStringsHelper.GetPrimaryEnglishEntry(Win32FamilyNames);
					if (entry.Key != null)
					{
						primaryLanguage = new Lazy<System.Globalization.CultureInfo>(entry.Key);
						primaryWin32FamilyName = new Lazy<string>(entry.Value);
					}
					else
					{
						// With no entry, both are cached as null. Without an LCID, every later
						// primary-name lookup then returns null.
						primaryLanguage = new Lazy<System.Globalization.CultureInfo>(null);
						primaryWin32FamilyName = new Lazy<string>(null);
					}
				}
				return primaryLanguage.value;
			}
		}

		public string PrimaryWin32FamilyName
		{
			get
			{
				// PrimaryLanguage, reached inside Initialize, sets this field first. Initialize
				// then replaces it with the first Win32 family name that has the same LCID.
				if (!primaryWin32FamilyName.isValueCreated)
					Initialize(ref primaryWin32FamilyName, Win32FamilyNames);
				return primaryWin32FamilyName.value;
			}
		}

		public string PrimaryWin32FaceName
		{
			get
			{
				if (!primaryWin32FaceName.isValueCreated)
					Initialize(ref primaryWin32FaceName, Win32FaceNames);
				return primaryWin32FaceName.value;
			}
		}

		public string PrimaryFamilyName
		{
			get
			{
				if (!primaryFamilyName.isValueCreated)
					Initialize(ref primaryFamilyName, FamilyNames);
				return primaryFamilyName.value;
			}
		}

		public string PrimaryFaceName
		{
			get
			{
				if (!primaryFaceName.isValueCreated)
					Initialize(ref primaryFaceName, FaceNames);
				return primaryFaceName.value;
			}
		}

		/// <summary>
		/// A WWS-conformant font uses typographic names, falling back to Win32 ones, with the
		/// bypass set. Otherwise the WWS lists are used when both exist. If either is missing, the
		/// same fallback applies and the bypass is set only when there is no primary language.
		/// isMalformed reports that either chosen list is still null.
		/// </summary>
		public void ExtractFamilyAndFaceNames(bool isWWSConformant, out System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> fontFamily, out System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> faceName, out bool bypassFontDifferentiator, out bool isMalformed)
		{
			if (isWWSConformant)
			{
				fontFamily = this.FamilyNames ?? this.Win32FamilyNames;
				faceName = this.FaceNames ?? this.Win32FaceNames;
				bypassFontDifferentiator = true;
			}
			else
			{
				fontFamily = this.WWSFamilyNames;
				faceName = this.WWSFaceNames;
				if (fontFamily != null && faceName != null)
				{
					bypassFontDifferentiator = true;
				}
				else
				{
					// Family and face fall back independently, so the family can come from
					// FamilyNames while the face comes from Win32FaceNames.
					fontFamily = this.FamilyNames ?? this.Win32FamilyNames;
					faceName = this.FaceNames ?? this.Win32FaceNames;
					bypassFontDifferentiator = this.PrimaryLanguage == null;
				}
			}

			isMalformed = fontFamily == null || faceName == null;
		}

		private void Initialize(ref Lazy<System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>>> field, FontStringId stringId)
		{
			// On a null result, SetNull marks every field as created with null, including lists
			// already read and the field being initialized.
			var value = font.GetStrings(stringId);
			if (value == null)
			{
				SetNull();
				return;
			}

			var canEnumerate = false;
			var hasEmptyString = false;
			using (var enumerator = value.GetEnumerator())
			{
				// The scan stops once both a non-empty and an empty value have been seen. For
				// "Arial" then "" both flags end true; for "" alone, canEnumerate stays false.
				while (enumerator.MoveNext() && !(canEnumerate && hasEmptyString))
				{
					if (string.IsNullOrEmpty(enumerator.Current.Value))
						hasEmptyString = true;
					else
						canEnumerate = true;
				}
			}

			// If there is no non-empty value, null is stored. If there is an empty one too, a
			// deferred Where is stored, which filters again on each enumeration. Otherwise the
			// sequence is stored unchanged.
			field = new Lazy<System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>>>(canEnumerate ? (hasEmptyString ? value.Where(str => !string.IsNullOrEmpty(str.Value)) : value) : null);
		}

		/// <summary>
		/// Returns the value of the first pair whose culture has the primary LCID. It returns null
		/// when the list is null, there is no primary language, or no pair matches.
		/// </summary>
		private void Initialize(ref Lazy<string> field, System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>> strings)
		{
			string value = null;
			if (strings != null)
			{
				var lcid = this.PrimaryLanguage?.LCID;
				if (lcid != null)
				{
					foreach (var str in strings)
					{
						if (str.Key != null && str.Key.LCID == lcid)
						{
							value = str.Value;
							break;
						}
					}
				}
			}
			field = new Lazy<string>(value);
		}

		private void SetNull()
		{
			win32FamilyNames
				= win32FaceNames
				= familyNames
				= faceNames
				= wwsFamilyNames
				= wwsFaceNames = new Lazy<System.Collections.Generic.IEnumerable<System.Collections.Generic.KeyValuePair<System.Globalization.CultureInfo, string>>>(null);
			primaryLanguage = new Lazy<System.Globalization.CultureInfo>(null);
			primaryWin32FamilyName
				= primaryWin32FaceName
				= primaryFamilyName
				= primaryFaceName = new Lazy<string>(null);
		}

		/// <summary>
		/// Default instances have isValueCreated false, and the constructor sets it true even for a
		/// null value.
		/// </summary>
		private readonly struct Lazy<T>
		{
			internal readonly bool isValueCreated;
			internal readonly T value;

			internal Lazy(T value)
			{
				isValueCreated = true;
				this.value = value;
			}
		}
	}
}
