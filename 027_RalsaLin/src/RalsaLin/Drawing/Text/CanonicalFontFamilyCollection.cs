/*
 * Builds a read-only catalogue of font families by scanning a list of font directories, grouping
 * glyph faces and composite fonts by their per-culture family names, and merging them into
 * canonical families. The constructor does all the work in order: it collects names per directory,
 * resolves conflicts so later directories override earlier ones, produces a sorted family array,
 * then derives a second set of Win32-style families (regular, bold, italic, bold-italic slots)
 * from the faces' Win32 family names. Lookups go through uppercase name dictionaries, which also
 * hold 31-character truncations of long names. When more than one directory is given, it also
 * indexes composite families from directory 0 by device font name, and glyph faces by PostScript
 * name.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using RalsaLin.Collections;
using RalsaLin.Drawing.Text.Fonts;
using RalsaLin.Drawing.Text.Fonts.CompositeFamily;
using RalsaLin.Drawing.Text.Fonts.IO;

namespace RalsaLin.Drawing.Text
{
	/// <summary>
	/// Mutating ICollection members throw NotSupportedException; the family set is fixed once the
	/// constructor returns.
	/// </summary>
	[DebuggerDisplay("Count = {Count}")]
	internal sealed class CanonicalFontFamilyCollection : ICollection<CanonicalFontFamily>
	{
		#region Properties

		/// <summary>
		/// With several directories this returns the second URI, otherwise the first; entries of
		/// FontDirectoryUris can be null when a directory URI was a duplicate and skipped.
		/// </summary>
		public Uri FolderUri { get { return FontDirectoryUris.Length > 1 ? FontDirectoryUris[1] : FontDirectoryUris[0]; } }

		/// <summary>
		/// Counts distinct families, not names: allFontFamilies can map several names, including
		/// truncated ones, to the same family.
		/// </summary>
		[Obfuscation]
		public int Count { get { return fontFamilies.Length; } }

		/// <summary>
		/// Lookup is by trimmed, invariant-uppercased name, matching how every dictionary key is
		/// stored. A canonical name wins; otherwise a Win32 name resolves to the family of its
		/// unsimulated regular face. Returns null when neither dictionary matches.
		/// </summary>
		internal CanonicalFontFamily this[string familyName]
		{
			get
			{
				string familyNameUpper = familyName.Trim().ToUpperInvariant();
				if (!allFontFamilies.TryGetValue(familyNameUpper, out CanonicalFontFamily fontFamily))
				{
					if (allWin32FontFamilies.TryGetValue(familyNameUpper, out CanonicalWin32FontFamily win32FontFamily))
						fontFamily = win32FontFamily[StyleSimulations.None].FontFamily;
				}
				return fontFamily;
			}
		}
		#endregion Properties

		#region Constructors

		/// <summary>
		/// fontDirectories must hold at least one entry, since the single-directory case reads
		/// index 0. With several directories, family identifiers get a null base URI and the extra
		/// standard-font indexes are built.
		/// </summary>
		internal CanonicalFontFamilyCollection(IList<FontDirectory> fontDirectories)
		{
			// assume no other base URI will be used (other URIs from this collection are being restored externally only)
			Uri folderUri = fontDirectories.Count > 1 ? null : fontDirectories[0].Uri;
			// Both dictionaries are keyed by culture plus uppercased name, so the same spelling in
			// two cultures is kept apart until the merge steps below.
			var fontFaceCollections = new Dictionary<CultureSpecificString, FontFaceCollection>();
			var compositeFonts = new Dictionary<CultureSpecificString, CompositeFont>();
			// The slot for a directory stays null if its URI repeats one already seen at a higher
			// index.
			this.FontDirectoryUris = new Uri[fontDirectories.Count];
			var fontDirectoryUris = new HashSet<Uri>();
			// Collects families from directory 0 that were overridden by a later directory; they
			// are still listed in the final array so the standard fonts remain enumerable. Only
			// used when folderUri is null.
			List<CanonicalFontFamily> unclonedFamilies = folderUri != null ? null : new List<CanonicalFontFamily>();
			// Walks directories from last to first, so for a composite name the first entry
			// stored, and kept, comes from the highest index.
			for (int i = fontDirectories.Count - 1; i >=0; i--)
			{
				FontDirectory fontDirectory = fontDirectories[i];
				// A repeated URI at a lower index is skipped entirely; only its highest-index
				// occurrence is scanned.
				if (!fontDirectoryUris.Add(fontDirectory.Uri))
					continue;
				this.FontDirectoryUris[i] = fontDirectory.Uri;
				foreach (Font font in CanonicalFonts.GetFonts(fontDirectory))
				{
					if (font.IsGlyph)
					{
						var fontFace = (GlyphFont)font;
						// Faces with malformed name tables are left out of every family but still
						// reach the file-closing step below.
						if (!fontFace.AdjustedData.AreNamesMalformed)
						{
							var typeface = new CanonicalGlyphTypeface(new GlyphTypefaceIdentifier(fontFace.FontUri, StyleSimulations.None), i, fontFace);
							// Each face registers itself under every localized family name whose
							// culture GetCulture can resolve.
							foreach (KeyValuePair<CultureInfo, string> item in typeface.AdjustedFamilyNames)
							{
								CultureInfo culture = GetCulture(item, typeface.AdjustedFamilyNames);
								if (culture != null)
								{
									string familyName = item.Value.Trim();
									var dirtyFamilyName = new CultureSpecificString(culture, familyName);
									if (fontFaceCollections.TryGetValue(dirtyFamilyName, out FontFaceCollection faceCollection))
										faceCollection.Add(typeface);
									else
										fontFaceCollections.Add(dirtyFamilyName, new FontFaceCollection(familyName, typeface));
								}
							}
						}
						// The file is released once a standalone face, or the last face of a font
						// collection, has been read; earlier faces of a collection leave it open
						// for their siblings.
						if (fontFace.Collection == null || (fontFace.IndexInCollection == fontFace.Collection.FontCount - 1))
							fontFace.File.KeepOpen = false;
						continue;
					}
					// it's a composite font
					var compositeFont = (CompositeFamilyFont)font;
					foreach (KeyValuePair<Language, string> item in compositeFont.FamilyNames)
					{
						// Entries whose language tag yields no CultureInfo are ignored.
						CultureInfo culture = CultureInfoProvider.GetCultureInfo(item.Key.IetfLanguageTag);
						if (culture != null)
						{
							string familyName = item.Value.Trim();
							var dirtyFamilyName = new CultureSpecificString(culture, familyName);
							// The first registration of a composite name wins. Because directories
							// are walked in reverse, a duplicate seen at index 0 means a later
							// directory already replaced that standard font; with several
							// directories it is kept aside as a standalone family.
							if (!compositeFonts.ContainsKey(dirtyFamilyName))
								compositeFonts.Add(dirtyFamilyName, new CompositeFont(familyName, i, compositeFont));
							else if (folderUri == null && i == 0) // it's a standard font with a complex replacement (cloned)
								unclonedFamilies.Add(new CanonicalCompositeFontFamily(FontFamilyIdentifier.CreateCanonical(null, familyName), 0, compositeFont));
						}
					}
				}
			}
			// add composite font families
			int fontFamilyCount = 0;
			// Ordering by key puts English names first, and en-US first among them, so when two
			// cultures share an uppercase spelling the English entry claims the name in
			// allFontFamilies.
			foreach (KeyValuePair<CultureSpecificString, CompositeFont> item in compositeFonts.OrderBy(x => x, CompositeFontComparer.Instance))
			{
				string familyName = item.Key.value;
				// Keys here are uppercase values only, culture dropped, so a name already taken by
				// another composite entry is not added again.
				if (!allFontFamilies.ContainsKey(familyName))
					Add(familyName, item.Value.CreateFontFamily(folderUri), ref fontFamilyCount);
				else if (folderUri == null && item.Value.fontDirectoryUriIndex == 0) // it's a standard font with a complex replacement (cloned)
					unclonedFamilies.Add(item.Value.CreateFontFamily(folderUri));
			}
			// add legacy font families
			var fontFaceCollection2 = new Dictionary<string, FontFaceCollection>(StringComparer.Ordinal);
			// Sorts so collections with more faces come first, then by culture priority; the first
			// collection per spelling becomes the base and later ones only add faces for axes it
			// lacks.
			foreach (KeyValuePair<CultureSpecificString, FontFaceCollection> item in fontFaceCollections.OrderBy(x =>  x, FontFaceCollectionComparer.Instance))
			{
				string dirtyFamilyName = item.Key.value;
				// FontFaceCollection is a struct wrapping a list reference, so Add on the copy
				// returned here changes the list held by the dictionary entry.
				if (!fontFaceCollection2.TryGetValue(item.Key.value, out FontFaceCollection faceCollection))
					fontFaceCollection2.Add(dirtyFamilyName, item.Value);
				else
					faceCollection.Add(item.Value);
			}
			// Scratch list shared by every CreateFontFamily call; each call clears it before use.
			var simulatedFaces = new List<CanonicalGlyphTypeface>();
			foreach (KeyValuePair<string, FontFaceCollection> item in fontFaceCollection2)
			{
				string familyName = item.Key;
				FontFaceCollection faceCollection = item.Value;
				// Composite families registered above take priority: a legacy collection only
				// replaces an existing name when its faces come from a later directory.
				if (!allFontFamilies.TryGetValue(familyName, out CanonicalFontFamily fontFamily))
				{
					// If all faces already belong to one family, that family is reused rather than
					// rebuilt.
					fontFamily = faceCollection.FontFamily;
					if (fontFamily == null)
						Add(familyName, faceCollection.CreateFontFamily(folderUri, faceCollection.FontDirectoryUriIndex, simulatedFaces), ref fontFamilyCount);
					else
						Add(familyName, fontFamily, ref fontFamilyCount);
				}
				else
				{
					int fontDirectoryUriIndex = faceCollection.FontDirectoryUriIndex;
					// Replacement happens only when the collection's lowest directory index
					// exceeds the existing family's index, for example a family from directory 0
					// overridden by faces whose minimum index is 1.
					if (fontDirectoryUriIndex - fontFamily.FontDirectoryUriIndex > 0)
					{
						if (folderUri == null && fontFamily.FontDirectoryUriIndex == 0) // skip standard file system fonts with legacy replacements
							unclonedFamilies.Add(fontFamily);
						Replace(familyName, faceCollection.CreateFontFamily(folderUri, fontDirectoryUriIndex, simulatedFaces), fontFamily, ref fontFamilyCount);
					}
				}
			}
			// obtain the final array
			this.fontFamilies = new CanonicalFontFamily[fontFamilyCount + (folderUri == null ? unclonedFamilies.Count : 0)];
			int index = 0;
			// A family reachable under several names is copied once: after the first visit its
			// count is flipped positive and later visits skip it. Example: a family added under
			// two names has count -2, is stored, then set to 2.
			foreach (CanonicalFontFamily fontFamily in this.allFontFamilies.Values)
			{
				if (fontFamily.FamilyNameCount < 0)
				{
					this.fontFamilies[index++] = fontFamily;
					fontFamily.SetCollection(this);
					fontFamily.FamilyNameCount = -fontFamily.FamilyNameCount;
				}
			}
			if (folderUri == null) // add standard file system fonts with legacy replacements
			{
				foreach (CanonicalFontFamily fontFamily in unclonedFamilies)
				{
					this.fontFamilies[index++] = fontFamily;
					fontFamily.SetCollection(this);
				}
			}
			// sort font families by family name (don't compare case)
			Array.Sort(this.fontFamilies, delegate(CanonicalFontFamily x, CanonicalFontFamily y) { return string.Compare(x.Id.FamilyName, y.Id.FamilyName, StringComparison.OrdinalIgnoreCase); });
			// create Win32 font families
			var win32FontFaceCollections = new Dictionary<CultureSpecificString, Win32FontFaceCollection>();
			// Composite families have no glyph faces and get no Win32 family.
			foreach (CanonicalFontFamily fontFamily in this.fontFamilies)
			{
				if (fontFamily.IsComposite)
					continue;
				foreach (CanonicalGlyphTypeface typeface in fontFamily.Typefaces)
				{
					// Faces without Win32 family name strings return null and are left out of all
					// Win32 families.
					IEnumerable<KeyValuePair<CultureInfo, string>> familyNames = typeface.GetStrings(FontStringId.Win32FamilyName);
					if (familyNames == null)
						continue;
					foreach (KeyValuePair<CultureInfo, string> item in familyNames)
					{
						CultureInfo culture = GetCulture(item, familyNames);
						if (culture != null)
						{
							string familyName = item.Value.Trim();
							var dirtyFamilyName = new CultureSpecificString(culture, familyName);
							if (win32FontFaceCollections.TryGetValue(dirtyFamilyName, out Win32FontFaceCollection faceCollection))
								faceCollection.Add(typeface);
							else
								win32FontFaceCollections.Add(dirtyFamilyName, new Win32FontFaceCollection(familyName, typeface));
						}
					}
				}
			}
			// Merged the same way as the legacy faces: collections with more filled style slots
			// come first, and later ones only fill empty slots.
			var win32FontFaceCollection2 = new Dictionary<string, Win32FontFaceCollection>(StringComparer.Ordinal);
			foreach (KeyValuePair<CultureSpecificString, Win32FontFaceCollection> item in win32FontFaceCollections.OrderBy(x => x, Win32FontFaceCollectionComparer.Instance))
			{
				if (!win32FontFaceCollection2.TryGetValue(item.Key.value, out Win32FontFaceCollection faceCollection))
					win32FontFaceCollection2.Add(item.Key.value, item.Value);
				else
					faceCollection.Add(item.Value);
			}
			// The counter is reused, now counting distinct Win32 families.
			fontFamilyCount = 0;
			foreach (var item in win32FontFaceCollection2)
			{
				string familyName = item.Key;
				Win32FontFaceCollection faceCollection = item.Value;
				// A Win32 family already shared by all filled slots is reused instead of creating
				// a new one.
				CanonicalWin32FontFamily fontFamily = faceCollection.FontFamily;
				if (fontFamily == null)
					AddWin32(familyName, faceCollection.CreateFontFamily(), ref fontFamilyCount);
				else
					AddWin32(familyName, fontFamily, ref fontFamilyCount);
			}
			// obtain the final array
			this.win32FontFamilies = new CanonicalWin32FontFamily[fontFamilyCount];
			index = 0;
			foreach (CanonicalWin32FontFamily fontFamily in this.allWin32FontFamilies.Values)
			{
				if (fontFamily.FamilyNameCount < 0)
				{
					this.win32FontFamilies[index++] = fontFamily;
					fontFamily.FamilyNameCount = -fontFamily.FamilyNameCount;
				}
			}
			// sort font families by family name (don't compare case)
			Array.Sort(this.win32FontFamilies, delegate(CanonicalWin32FontFamily x, CanonicalWin32FontFamily y) { return string.Compare(x.FamilyName, y.FamilyName, StringComparison.OrdinalIgnoreCase); });
			// Runs after allWin32FontFamilies is complete, so each face can be linked to its Win32
			// family by name.
			SetWin32FontFamilies(this.fontFamilies, this.allWin32FontFamilies);
			// Trimmed aliases are added last so they never shadow a full name and are not counted
			// as families.
			AddOfficeTrimmedNames(this.allFontFamilies);
			AddOfficeTrimmedNames(this.allWin32FontFamilies);
			// The standard device fonts and PostScript index exist only for collections built from
			// several directories; with one directory those fields stay null.
			if (folderUri != null)
				return;
			// obtain standard font families
			index = 0;
			// Holds the composite families from directory 0; the index written here must stay
			// below five.
			this.standardDeviceFontFamilies = new CanonicalCompositeFontFamily[5];
			this.standardDeviceFonts = new Dictionary<string, CanonicalCompositeTypeface>(14, StringComparer.Ordinal);
			this.postScriptNameTypefaces = new Dictionary<PostScriptTypefaceIdentifier, CanonicalGlyphTypeface>();
			// Iterates the sorted array, so standard composite families are stored in name order.
			foreach (CanonicalFontFamily fontFamily in this.fontFamilies)
			{
				if (fontFamily.IsComposite)
				{
					if (fontFamily.FontDirectoryUriIndex == 0)
					{
						var compositeFontFamily = (CanonicalCompositeFontFamily)fontFamily;
						this.standardDeviceFontFamilies[index++] = compositeFontFamily;
						foreach (CanonicalCompositeTypeface typeface in compositeFontFamily.Typefaces)
							this.standardDeviceFonts.Add(typeface.DeviceFontName, typeface);
					}
				}
				else
				{
					foreach (CanonicalGlyphTypeface typeface in fontFamily.Typefaces)
					{
						var id = new PostScriptTypefaceIdentifier(typeface.PostScriptName, typeface.Id.StyleSimulations);
						// When two faces share a PostScript name and simulation, the one with more
						// glyphs is kept.
						if (!this.postScriptNameTypefaces.TryGetValue(id, out CanonicalGlyphTypeface typefaceExisting))
							this.postScriptNameTypefaces.Add(id, typeface);
						else if (typeface.GlyphCount > typefaceExisting.GlyphCount)
							this.postScriptNameTypefaces[id] = typeface;
					}
				}
			}
		}

		#endregion Constructors

		#region Methods

		/// <summary>
		/// Returns null for an unknown device font name. Requires a collection built from several
		/// directories, otherwise the dictionary is null.
		/// </summary>
		internal CanonicalCompositeTypeface GetStandardDeviceFont(string deviceFontName)
		{
			return !this.standardDeviceFonts.TryGetValue(deviceFontName, out CanonicalCompositeTypeface typeface) ? null : typeface;
		}

		/// <summary>
		/// postScriptName must be non-null, since the identifier constructor throws on null. Like
		/// GetStandardDeviceFont, this needs the PostScript index built for several directories.
		/// </summary>
		internal CanonicalGlyphTypeface GetTypefaceByPostScriptName(string postScriptName, StyleSimulations styleSimulations)
		{
			if (this.postScriptNameTypefaces.TryGetValue(new PostScriptTypefaceIdentifier(postScriptName, styleSimulations), out CanonicalGlyphTypeface typeface))
				return typeface;
			return null;
		}

		/// <summary>
		/// Tries, in order: a canonical family name, a Win32 family name mapped to Win32 styles,
		/// then progressively shorter prefixes of the name with the removed words taken as a
		/// typeface name. Returns null for null or empty input or when nothing matches.
		/// </summary>
		public CanonicalTypeface FindClosestTypeface(string familyName, TypefaceAxes typefaceAxes)
		{
			if (string.IsNullOrEmpty(familyName))
				return null;
			familyName = familyName.Trim();
			string familyNameUpper = familyName.ToUpperInvariant();
			CanonicalTypeface typeface = null;
			if (allFontFamilies.TryGetValue(familyNameUpper, out CanonicalFontFamily fontFamily))
				typeface = fontFamily.Typefaces[typefaceAxes];
			else if (allWin32FontFamilies.TryGetValue(familyNameUpper, out CanonicalWin32FontFamily win32FontFamily))
				typeface = win32FontFamily[typefaceAxes.ToWin32Styles()];
			else
			{
				// Example: "Arial Bold Italic" drops " Italic" and misses "ARIAL BOLD", then drops
				// " Bold" to give " Bold Italic" and finds "ARIAL".
				var typefaceNameBuilder = new StringBuilder();
				do
				{
					int index = familyName.LastIndexOf(' ');
					// With no space left, fontFamily is null from the last failed lookup, so
					// nothing is returned.
					if (index < 0)
						break;
					typefaceNameBuilder.Insert(0, familyName.Substring(index));
					familyName = familyName.Substring(0, index);
				}
				while (!allFontFamilies.TryGetValue(familyName.ToUpperInvariant(), out fontFamily));
				if (fontFamily != null)
				{
					// The builder always starts with a space once a family is found; skipping the
					// first character yields "Bold Italic" in the example above. If no face has
					// that name, the requested axes decide.
					typeface = fontFamily.Typefaces[typefaceNameBuilder.ToString(1, typefaceNameBuilder.Length - 1)];
					if (typeface == null)
						typeface = fontFamily.Typefaces[typefaceAxes];
				}
			}
			return typeface;
		}

		/// <summary>
		/// Returns the struct enumerator directly so foreach over this type avoids boxing.
		/// </summary>
		public Enumerator GetEnumerator()
		{
			return new Enumerator(this);
		}

		public bool Contains(CanonicalFontFamily item)
		{
			// Uses default equality, so this is a reference check unless CanonicalFontFamily
			// overrides Equals.
			return Array.IndexOf(this.fontFamilies, item) >= 0;
		}

		public void CopyTo(CanonicalFontFamily[] array, int arrayIndex)
		{
			this.fontFamilies.CopyTo(array, arrayIndex);
		}

		/// <summary>
		/// Negative FamilyNameCount counts the names a family is registered under. The first
		/// registration (count 0) adds one to the distinct-family total. Throws if the name is
		/// already a key.
		/// </summary>
		private void Add(string familyName, CanonicalFontFamily fontFamily, ref int fontFamilyCount)
		{
			if (fontFamily.FamilyNameCount == 0)
				fontFamilyCount++;
			fontFamily.FamilyNameCount--;
			this.allFontFamilies.Add(familyName, fontFamily);
		}

		/// <summary>
		/// Same bookkeeping as Add, applied to the Win32 dictionary.
		/// </summary>
		private void AddWin32(string familyName, CanonicalWin32FontFamily fontFamily, ref int fontFamilyCount)
		{
			if (fontFamily.FamilyNameCount == 0)
				fontFamilyCount++;
			fontFamily.FamilyNameCount--;
			this.allWin32FontFamilies.Add(familyName, fontFamily);
		}

		/// <summary>
		/// Moves a name from the existing family to the new one. Example: existing at -1 and new at
		/// 0: the total rises by one for the new family, the existing family reaches 0 and the
		/// total falls by one again, so it drops out of the final array.
		/// </summary>
		private void Replace(string familyName, CanonicalFontFamily fontFamily, CanonicalFontFamily existingFontFamily, ref int fontFamilyCount)
		{
			if (fontFamily.FamilyNameCount == 0)
				fontFamilyCount++;
			existingFontFamily.FamilyNameCount++;
			fontFamily.FamilyNameCount--;
			this.allFontFamilies[familyName] = fontFamily;
			if (existingFontFamily.FamilyNameCount == 0)
				fontFamilyCount--;
		}

		/// <summary>
		/// Faces already linked to a Win32 family are left as they are; otherwise the first of the
		/// face's Win32 names found in the dictionary wins.
		/// </summary>
		private static void SetWin32FontFamilies(CanonicalFontFamily[] fontFamilies, Dictionary<string, CanonicalWin32FontFamily> allWin32FontFamilies)
		{
			// set Win32FontFamily for typefaces by using their Win32 family names
			foreach (CanonicalFontFamily fontFamily in fontFamilies)
			{
				if (fontFamily.IsComposite)
					continue;
				foreach (CanonicalGlyphTypeface gdiFontFace in fontFamily.Typefaces)
				{
					if (gdiFontFace.Win32FontFamily != null)
						continue;
					IEnumerable<KeyValuePair<CultureInfo, string>> familyNames = gdiFontFace.GetStrings(FontStringId.Win32FamilyName);
					if (familyNames == null)
						continue;
					foreach (KeyValuePair<CultureInfo, string> item in familyNames)
					{
						// Keys are stored trimmed and uppercased, so the name is normalized the
						// same way before lookup.
						string familyName = item.Value.Trim().ToUpperInvariant();
						if (allWin32FontFamilies.TryGetValue(familyName, out CanonicalWin32FontFamily legacyFamily))
						{
							gdiFontFace.SetWin32FontFamily(legacyFamily);
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// A null key marks a culture-invariant name, which is filed under the current culture. If
		/// the same entries already carry a name for that culture, null is returned and the
		/// invariant entry is skipped. Example: with current culture en-US, {null:"Foo",
		/// en-US:"Foo"} keeps only the en-US entry.
		/// </summary>
		private static CultureInfo GetCulture(KeyValuePair<CultureInfo, string> entry, IEnumerable<KeyValuePair<CultureInfo, string>> entries)
		{
			CultureInfo culture = entry.Key;
			if (culture != null)
				return entry.Key;
			// culture-invariant
			culture = CultureInfo.CurrentCulture;
			if (culture != null && entries != null)
			{
				foreach (KeyValuePair<CultureInfo, string> item in entries)
				{
					if ((item.Key != null) && (item.Key.LCID == culture.LCID))
					{
						// avoid duplication by taking names specific to the current culture
						culture = null;
						break;
					}
				}
			}
			return culture;
		}

		// Office limits font family names to at most 31 characters
		// we need to add trimmed font names to avoid misses
		private static void AddOfficeTrimmedNames<TFontFamily>(Dictionary<string, TFontFamily> allFontFamilies)
		{
			// Candidates are collected first because the dictionary cannot be changed while it is
			// being enumerated.
			var lista = new List<KeyValuePair<string, TFontFamily>>();
			foreach (KeyValuePair<string, TFontFamily> pair in allFontFamilies)
			{
				if (pair.Key.Length > 31)
					lista.Add(pair);
			}
			foreach (KeyValuePair<string, TFontFamily> pair in lista)
			{
				string trimmed = pair.Key.Substring(0, 31);
				// An existing full-length name, or a truncation added earlier, keeps its key; the
				// first long name to be truncated wins.
				if (!allFontFamilies.ContainsKey(trimmed))
					allFontFamilies.Add(trimmed, pair.Value);
			}
		}

		#endregion Methods

		#region Fields

		/// <summary>
		/// Indexed like the constructor's input list, and the same indexes are stored on faces and
		/// families as their directory index.
		/// </summary>
		internal readonly Uri[] FontDirectoryUris;

		/// <summary>
		/// Distinct canonical families, sorted case-insensitively by family name; the enumerator
		/// and Contains read this array.
		/// </summary>
		private readonly CanonicalFontFamily[] fontFamilies;

		private readonly CanonicalWin32FontFamily[] win32FontFamilies;

		/// <summary>
		/// Maps trimmed, uppercased names (localized, plus 31-character truncations) to families;
		/// several keys can share one family.
		/// </summary>
		private readonly Dictionary<string, CanonicalFontFamily> allFontFamilies = new Dictionary<string, CanonicalFontFamily>(StringComparer.Ordinal);

		private readonly Dictionary<string, CanonicalWin32FontFamily> allWin32FontFamilies = new Dictionary<string, CanonicalWin32FontFamily>(StringComparer.Ordinal);

		/// <summary>
		/// Filled only for collections built from several directories; otherwise null.
		/// </summary>
		internal readonly CanonicalCompositeFontFamily[] standardDeviceFontFamilies;

		// Standard device fonts

		private readonly Dictionary<string, CanonicalCompositeTypeface> standardDeviceFonts;

		/// <summary>
		/// Keyed by PostScript name plus style simulation, so simulated variants of one face are
		/// indexed separately.
		/// </summary>
		private readonly Dictionary<PostScriptTypefaceIdentifier, CanonicalGlyphTypeface> postScriptNameTypefaces;

		#endregion Fields

		#region Classes

		/// <summary>
		/// Culture-qualified family name; the value is uppercased on construction, so equality and
		/// ordering ignore case. culture must be non-null, since every member reads its LCID.
		/// </summary>
		private readonly struct CultureSpecificString : IEquatable<CultureSpecificString>, IComparable<CultureSpecificString>
		{
			internal readonly CultureInfo culture;

			internal readonly string value;

			internal CultureSpecificString(CultureInfo culture, string value)
			{
				this.culture = culture;
				this.value = value.ToUpperInvariant();
			}

			public bool Equals(CultureSpecificString other)
			{
				return (this.culture.LCID == other.culture.LCID) && (this.value == other.value);
			}

			public override bool Equals(object obj)
			{
				if (!(obj is CultureSpecificString))
					return false;
				var other = (CultureSpecificString)obj;
				return Equals(other);
			}

			/// <summary>
			/// The low ten bits of an LCID hold the primary language. English sorts first, with
			/// en-US ahead of other English locales, then other English locales in ascending LCID;
			/// non-English cultures sort by descending LCID. Equal cultures fall back to ordinal
			/// order of the uppercased value.
			/// </summary>
			public int CompareTo(CultureSpecificString other)
			{
				// English cultures have priority
				int thisLCID = this.culture.LCID,
					otherLCID = other.culture.LCID;
				int thisPrimaryLanguage = thisLCID & 0x3FF,
					otherPrimaryLanguage = otherLCID & 0x3FF;
				if (thisPrimaryLanguage == 0x09 /*LANG_ENGLISH*/)
				{
					if (otherPrimaryLanguage != 0x09 /*LANG_ENGLISH*/)
						return -1; // English has priority
					int lcidDiff;
					if (thisLCID == 1033 /*en-us*/)
					{
						if (otherLCID != 1033)
							return -1;
					}
					else if (otherLCID == 1033 /*en-us*/)
						return +1;
					lcidDiff = thisLCID - otherLCID;
					if (lcidDiff != 0)
						return lcidDiff;
				}
				else
				{
					if (otherPrimaryLanguage == 0x09 /*LANG_ENGLISH*/)
						return +1; // English has priority
					int lcidDiff = otherLCID - thisLCID;
					if (lcidDiff != 0)
						return lcidDiff;
				}
				return string.CompareOrdinal(this.value, other.value);
			}

			public override int GetHashCode()
			{
				// Mixes the LCID with the value's hash, consistent with Equals, which compares
				// both.
				return Hash.Scramble(Hash.Multiply(this.culture.LCID) + this.value.GetHashCode());
			}

			public override string ToString()
			{
				return this.culture.ToString() + " " + this.value;
			}
		}

		/// <summary>
		/// Collects glyph faces sharing one family name; the list is kept ordered by axes with at
		/// most one face per axes value. Being a struct over a list reference, copies share and
		/// mutate the same list.
		/// </summary>
		private readonly struct FontFaceCollection : IComparable<FontFaceCollection>
		{
			private readonly List<CanonicalGlyphTypeface> fontFaces;

			private readonly string familyName;

			internal FontFaceCollection(string familyName, CanonicalGlyphTypeface fontFace)
			{
				this.familyName = familyName;
				this.fontFaces = new List<CanonicalGlyphTypeface>(4) { fontFace };
			}

			/// <summary>
			/// Non-null only when every face already belongs to the same family, which lets the
			/// constructor reuse that family.
			/// </summary>
			public CanonicalGlyphFontFamily FontFamily
			{
				get
				{
					CanonicalGlyphFontFamily fontFamily = this.fontFaces[0].FontFamily;
					if (fontFamily == null)
						return null;
					for (int i = 1, n = this.fontFaces.Count; i < n; i++)
					{
						if (!ReferenceEquals(this.fontFaces[i].FontFamily, fontFamily))
							return null;
					}
					return fontFamily;
				}
			}

			/// <summary>
			/// The lowest directory index among the faces; the constructor compares it with an
			/// existing family's index to decide on replacement.
			/// </summary>
			public int FontDirectoryUriIndex
			{
				get
				{
					int fontDirectoryUriIndex = this.fontFaces[0].fontDirectoryUriIndex;
					for (int i = 1, n = this.fontFaces.Count; i < n; i++)
					{
						int index = this.fontFaces[i].fontDirectoryUriIndex;
						if (index < fontDirectoryUriIndex)
							fontDirectoryUriIndex = index;
					}
					return fontDirectoryUriIndex;
				}
			}

			/// <summary>
			/// For a face with axes already present, the higher-priority face replaces it;
			/// otherwise it is inserted at the position BinarySearch reports.
			/// </summary>
			public void Add(CanonicalGlyphTypeface fontFace)
			{
				if (fontFaces.BinarySearch(fontFace.Axes, out int index))
				{
					if (fontFace.IsOfHigherPriorityThan(fontFaces[index]))
						fontFaces[index] = fontFace;
				}
				else
					fontFaces.Insert(index, fontFace);
			}

			/// <summary>
			/// Merging only fills axes this collection lacks; existing faces are never replaced.
			/// </summary>
			public void Add(FontFaceCollection faces)
			{
				List<CanonicalGlyphTypeface> faces2 = faces.fontFaces;
				for (int i = 0; i < faces2.Count; i++)
				{
					CanonicalGlyphTypeface fontFace = faces2[i];
					if (!fontFaces.BinarySearch(fontFace.Axes, out int index))
						fontFaces.Insert(index, fontFace);
				}
			}

			/// <summary>
			/// Faces owned by another family are cloned so the new family can own them. Simulated
			/// bold faces are added first, so the oblique pass also sees them.
			/// </summary>
			public CanonicalGlyphFontFamily CreateFontFamily(Uri baseUri, int fontDirectoryUriIndex, List<CanonicalGlyphTypeface> simulatedFaces)
			{
				for (int i = 0, n = fontFaces.Count; i < n; i++)
				{
					CanonicalGlyphTypeface typeface = fontFaces[i];
					if (typeface.FontFamily != null)
						fontFaces[i] = typeface.Clone(); // clone to assign a different font family
				}
				simulatedFaces.Clear();
				CanonicalGlyphTypeface.CreateSimulatedBoldFaces(fontFaces, simulatedFaces);
				AddRange(simulatedFaces);
				simulatedFaces.Clear();
				CanonicalGlyphTypeface.CreateSimulatedObliqueFaces(fontFaces, simulatedFaces);
				AddRange(simulatedFaces);
				var familyId = FontFamilyIdentifier.CreateCanonical(baseUri, this.familyName);
				return new CanonicalGlyphFontFamily(familyId, fontDirectoryUriIndex, this.fontFaces);
			}

			private void AddRange(List<CanonicalGlyphTypeface> faces)
			{
				foreach (CanonicalGlyphTypeface face in faces)
				{
					// The found flag is ignored; each simulated face is inserted at the reported
					// position.
					fontFaces.BinarySearch(face.Axes, out int index);
					this.fontFaces.Insert(index, face);
				}
			}

			/// <summary>
			/// Orders larger collections first.
			/// </summary>
			public int CompareTo(FontFaceCollection other)
			{
				return other.fontFaces.Count - this.fontFaces.Count;
			}

			public override string ToString()
			{
				return string.Format(null, "Count = {0}, FamilyName = {1}", this.fontFaces.Count, this.familyName);
			}
		}

		/// <summary>
		/// Four slots indexed by Win32 style (regular, bold, italic, bold-italic), each holding at
		/// most one face.
		/// </summary>
		private readonly struct Win32FontFaceCollection
		{
			private readonly CanonicalGlyphTypeface[] fontFaces;

			private readonly string familyName;

			internal Win32FontFaceCollection(string familyName, CanonicalGlyphTypeface fontFace)
			{
				this.familyName = familyName;
				this.fontFaces = new CanonicalGlyphTypeface[4];
				this.fontFaces[(int)fontFace.Win32Styles] = fontFace;
			}

			/// <summary>
			/// Returns the Win32 family shared by all filled slots, or null if any two differ or
			/// none has one.
			/// </summary>
			public CanonicalWin32FontFamily FontFamily
			{
				get
				{
					CanonicalWin32FontFamily win32FontFamily = null;
					for (int i = 0; i < this.fontFaces.Length; i++)
					{
						CanonicalGlyphTypeface fontFace = this.fontFaces[i];
						if (fontFace == null)
							continue;
						if (win32FontFamily == null)
							win32FontFamily = fontFace.Win32FontFamily;
						else if (!ReferenceEquals(fontFace.Win32FontFamily, win32FontFamily))
							return null;
					}
					return win32FontFamily;
				}
			}

			/// <summary>
			/// For an occupied slot, the candidate wins if it has a smaller StyleSimulations value,
			/// or if both are unsimulated and it is italic where the existing face is oblique, or
			/// if simulation matches and its axes are closer to the ideal axes of that Win32 style.
			/// </summary>
			public void Add(CanonicalGlyphTypeface fontFace)
			{
				int index = (int)fontFace.Win32Styles;
				CanonicalGlyphTypeface fontFaceExisting = this.fontFaces[index];
				if (fontFaceExisting == null)
					this.fontFaces[index] = fontFace;
				else
				{
					if (ReferenceEquals(fontFace, fontFaceExisting))
						return;
					if (fontFace.Id.StyleSimulations < fontFaceExisting.Id.StyleSimulations)
					{
						this.fontFaces[index] = fontFace;
						return;
					}
					if (fontFace.Id.StyleSimulations == StyleSimulations.None
						&& (fontFaceExisting.Id.StyleSimulations == StyleSimulations.None)
						&& (fontFaceExisting.Axes.Style == FontStyles.Oblique)
						&& (fontFace.Axes.Style == FontStyles.Italic))
					{
						this.fontFaces[index] = fontFace;
						return;
					}
					if (fontFace.Id.StyleSimulations == fontFaceExisting.Id.StyleSimulations
						&& fontFace.Axes.Vector.IsBetterMatchThan(fontFaceExisting.Axes.Vector, TypefaceAxes.FromWin32Styles(fontFace.Win32Styles).Vector))
					{
						this.fontFaces[index] = fontFace;
					}
				}
			}

			/// <summary>
			/// Fills only empty slots from the other collection; occupied slots are kept.
			/// </summary>
			public void Add(Win32FontFaceCollection faces)
			{
				CanonicalGlyphTypeface[] faces2 = faces.fontFaces;
				for (int i = 0; i < faces2.Length; i++)
				{
					CanonicalGlyphTypeface fontFace = faces2[i];
					if (fontFace != null && this.fontFaces[i] == null)
						this.fontFaces[i] = fontFace;
				}
			}

			/// <summary>
			/// Faces already linked to a Win32 family are cloned, keeping their canonical family,
			/// so the new Win32 family owns separate instances. Empty slots are then filled from
			/// the best available face.
			/// </summary>
			public CanonicalWin32FontFamily CreateFontFamily()
			{
				for (int i = 0; i < this.fontFaces.Length; i++)
				{
					CanonicalGlyphTypeface fontFace = this.fontFaces[i];
					if (fontFace?.Win32FontFamily != null)
					{
						CanonicalGlyphTypeface fontFace2 = fontFace.Clone(); // clone to assign a different font family
						fontFace2.SetFontFamily(fontFace.FontFamily);
						this.fontFaces[i] = fontFace2;
					}
				}
				ref CanonicalGlyphTypeface regular = ref fontFaces[(int)Win32FontStyles.None];
				ref CanonicalGlyphTypeface bold = ref fontFaces[(int)Win32FontStyles.Bold];
				ref CanonicalGlyphTypeface italic = ref fontFaces[(int)Win32FontStyles.Italic];
				ref CanonicalGlyphTypeface both = ref fontFaces[(int)Win32FontStyles.Italic | (int)Win32FontStyles.Bold];
				// Example with only regular: bold and italic are simulated from it. If bold is
				// simulated, bold-italic is simulated bold of the italic; a real bold gets a
				// simulated italic instead.
				if (regular != null)
				{
					if (bold == null)
						bold = CanonicalGlyphTypeface.CreateSimulatedWin32BoldFace(regular);
					if (italic == null)
						italic = CanonicalGlyphTypeface.CreateSimulatedWin32ItalicFace(regular);
					if (both == null)
						both = bold.Id.StyleSimulations == StyleSimulations.None ? CanonicalGlyphTypeface.CreateSimulatedWin32ItalicFace(bold) : CanonicalGlyphTypeface.CreateSimulatedWin32BoldFace(italic);
				}
				else if ((bold != null) && (bold.Id.StyleSimulations == StyleSimulations.None))
				{
					regular = bold;
					if (italic == null)
						italic = both ?? CanonicalGlyphTypeface.CreateSimulatedWin32ItalicFace(bold);
					if (both == null)
						both = italic;
				}
				else if ((italic != null) && (italic.Id.StyleSimulations == StyleSimulations.None))
				{
					regular = italic;
					if (bold == null)
						bold = both ?? CanonicalGlyphTypeface.CreateSimulatedWin32BoldFace(italic);
					if (both == null)
						both = bold;
				}
				else if ((both != null) && (both.Id.StyleSimulations == StyleSimulations.None))
				{
					regular = both;
					if (bold == null)
						bold = both;
					if (italic == null)
						italic = both;
				}
				return new CanonicalWin32FontFamily(this.familyName, this.fontFaces);
			}

			/// <summary>
			/// Number of filled slots, zero to four.
			/// </summary>
			private int Count
			{
				get
				{
					int count = 0;
					for (int i = 0; i < this.fontFaces.Length; i++)
						if (this.fontFaces[i] != null)
							count++;
					return count;
				}
			}

			/// <summary>
			/// Orders collections with more filled slots first.
			/// </summary>
			public int CompareTo(Win32FontFaceCollection other)
			{
				return other.Count - this.Count;
			}

			public override string ToString()
			{
				return string.Format(null, "Count = {0}, FamilyName = {1}", this.Count, this.familyName);
			}
		}

		/// <summary>
		/// Keeps a composite font with its trimmed family name and the index of the directory it
		/// came from.
		/// </summary>
		private readonly struct CompositeFont : IComparable<CompositeFont>
		{
			private readonly CompositeFamilyFont font;

			private readonly string familyName;

			internal readonly int fontDirectoryUriIndex;

			internal CompositeFont(string familyName, int fontDirectoryUriIndex, CompositeFamilyFont font)
			{
				this.familyName = familyName;
				this.fontDirectoryUriIndex = fontDirectoryUriIndex;
				this.font = font;
			}

			public CanonicalCompositeFontFamily CreateFontFamily(Uri baseUri)
			{
				return new CanonicalCompositeFontFamily(FontFamilyIdentifier.CreateCanonical(baseUri, this.familyName), this.fontDirectoryUriIndex, this.font);
			}

			/// <summary>
			/// Orders higher directory indexes first.
			/// </summary>
			public int CompareTo(CompositeFont other)
			{
				return other.fontDirectoryUriIndex - this.fontDirectoryUriIndex;
			}

			public override string ToString()
			{
				return string.Format(null, "FontDirectoryUriIndex = {0}, FamilyName = {1}", this.fontDirectoryUriIndex, this.familyName);
			}
		}

		private sealed class FontFaceCollectionComparer : IComparer<KeyValuePair<CultureSpecificString, FontFaceCollection>>
		{
			private FontFaceCollectionComparer()
			{
			}

			/// <summary>
			/// Face count decides first; culture priority breaks ties.
			/// </summary>
			public int Compare(KeyValuePair<CultureSpecificString, FontFaceCollection> x, KeyValuePair<CultureSpecificString, FontFaceCollection> y)
			{
				int compareTo = x.Value.CompareTo(y.Value);
				return compareTo != 0 ? compareTo : x.Key.CompareTo(y.Key);
			}

			public static readonly FontFaceCollectionComparer Instance = new FontFaceCollectionComparer();
		}

		private sealed class Win32FontFaceCollectionComparer : IComparer<KeyValuePair<CultureSpecificString, Win32FontFaceCollection>>
		{
			private Win32FontFaceCollectionComparer()
			{
			}

			public int Compare(KeyValuePair<CultureSpecificString, Win32FontFaceCollection> x, KeyValuePair<CultureSpecificString, Win32FontFaceCollection> y)
			{
				int compareTo = x.Value.CompareTo(y.Value);
				return compareTo != 0 ? compareTo : x.Key.CompareTo(y.Key);
			}

			public static readonly Win32FontFaceCollectionComparer Instance = new Win32FontFaceCollectionComparer();
		}

		private sealed class CompositeFontComparer : IComparer<KeyValuePair<CultureSpecificString, CompositeFont>>
		{
			private CompositeFontComparer()
			{
			}

			/// <summary>
			/// Culture priority decides first; directory index breaks ties.
			/// </summary>
			public int Compare(KeyValuePair<CultureSpecificString, CompositeFont> x, KeyValuePair<CultureSpecificString, CompositeFont> y)
			{
				int compareTo = x.Key.CompareTo(y.Key);
				return compareTo != 0 ? compareTo : x.Value.CompareTo(y.Value);
			}

			public static readonly CompositeFontComparer Instance = new CompositeFontComparer();
		}

		/// <summary>
		/// Dictionary key combining PostScript name and style simulation; equality and hash both
		/// use the two values.
		/// </summary>
		private readonly struct PostScriptTypefaceIdentifier : IEquatable<PostScriptTypefaceIdentifier>
		{
			public string PostScriptName { get; }
			public StyleSimulations StyleSimulations { get; }

			public PostScriptTypefaceIdentifier(string postScriptName, StyleSimulations styleSimulations)
			{
				PostScriptName = postScriptName ?? throw new ArgumentNullException(nameof(postScriptName));
				StyleSimulations = styleSimulations;
			}

			public bool Equals(PostScriptTypefaceIdentifier other)
			{
				return
					StyleSimulations == other.StyleSimulations &&
					PostScriptName == other.PostScriptName;
			}

			// override object.Equals
			public override bool Equals(object obj)
			{
				if (!(obj is PostScriptTypefaceIdentifier))
					return false;
				var other = (PostScriptTypefaceIdentifier)obj;
				return Equals(other);
			}

			public override int GetHashCode()
			{
				return Hash.Scramble(Hash.Multiply(PostScriptName.GetHashCode()) + StyleSimulations.GetHashCode());
			}

			public override string ToString()
			{
				return string.Format(null, "PostScriptName: '{0}', StyleSimulations = {1}", this.PostScriptName, this.StyleSimulations);
			}
		}

		#endregion Classes

		#region Enumerator

		/// <summary>
		/// Iterates the family array captured at creation. Current is null before the first
		/// MoveNext and after the end.
		/// </summary>
		public struct Enumerator : IEnumerator<CanonicalFontFamily>
		{
			private readonly CanonicalFontFamily[] fontFamilies;

			private CanonicalFontFamily current;

			private int index;

			internal Enumerator(CanonicalFontFamilyCollection collection)
			{
				this.fontFamilies = collection.fontFamilies;
				this.current = null;
				this.index = 0;
			}

			public CanonicalFontFamily Current
			{
				get
				{
					return this.current;
				}
			}

			public void Dispose()
			{
			}

			public bool MoveNext()
			{
				if (this.index < this.fontFamilies.Length)
				{
					this.current = this.fontFamilies[index++];
					return true;
				}
				this.current = null;
				return false;
			}

			object System.Collections.IEnumerator.Current
			{
				get
				{
					return this.current;
				}
			}

			void System.Collections.IEnumerator.Reset()
			{
				this.current = null;
				this.index = 0;
			}
		}
		#endregion Enumerator

		#region ICollection<CanonicalFontFamily> implementation

		#region Properties

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ICollection<CanonicalFontFamily>.IsReadOnly
		{
			get { return true; }
		}

		#endregion Properties

		#region Methods

		System.Collections.Generic.IEnumerator<CanonicalFontFamily> System.Collections.Generic.IEnumerable<CanonicalFontFamily>.GetEnumerator()
		{
			// The struct enumerator is boxed when returned through the interfaces.
			return (System.Collections.Generic.IEnumerator<CanonicalFontFamily>)GetEnumerator();
		}

		System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
		{
			return (System.Collections.IEnumerator)GetEnumerator();
		}

		void ICollection<CanonicalFontFamily>.Add(CanonicalFontFamily item)
		{
			throw new NotSupportedException();
		}

		bool ICollection<CanonicalFontFamily>.Remove(CanonicalFontFamily item)
		{
			throw new NotSupportedException();
		}

		void ICollection<CanonicalFontFamily>.Clear()
		{
			throw new NotSupportedException();
		}

		#endregion Methods

		#endregion ICollection<CanonicalFontFamily> implementation
	}
}
