/*
 * Derives the typeface axes, family names and face names of a GlyphFont by reconciling the style,
 * weight and stretch the font reports with the words in its family and face names. When the
 * extracted names are not localized, the constructor passes the primary names to
 * RunFontDifferentiation. That method strips one style, stretch and weight word, plus an optional
 * leading face number, from the combined "family face" string, and decides for each axis whether
 * the reported value or the named value wins. The nested PatternRegex<T> does the word matching:
 * its Match removes the rightmost hit from a string passed by ref and returns the matched text
 * with its mapped value. The ToSimulated methods return new instances with bold or oblique applied
 * to the axes, face name and Win32Styles flags, leaving the current instance unchanged.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Drawing.Text.Fonts {

	/// <summary>
	/// Every property is get-only, so instances never change; each simulation method returns either
	/// this or a new instance built by the private constructor.
	/// </summary>
	internal sealed class GlyphFontAdjustedData {
		/// <summary>
		/// Words naming the plain face, matched at the string start or end or between separators;
		/// every entry maps to Normal, so Match skips the lookup and callers use only the returned
		/// key or the removal.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PatternRegex<FontStyle> regularFaceRegex = new PatternRegex<FontStyle>( new Dictionary<string, FontStyle>() {
			{ "Book", FontStyles.Normal },
			{ "Normal", FontStyles.Normal },
			{ "Regular", FontStyles.Normal },
			{ "Roman", FontStyles.Normal },
			{ "Upright", FontStyles.Normal },
		}, startOfStringOnly: null );
		/// <summary>
		/// The prefix demands at least one separator before the word, so a style word at the very
		/// start of the string never matches; the word may end at a separator run or at the end of
		/// the string.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PatternRegex<FontStyle> fontStyleRegex = new PatternRegex<FontStyle>( new Dictionary<string, FontStyle>() {
			{ "ita", FontStyles.Italic },
			{ "ital", FontStyles.Italic },
			{ "italic", FontStyles.Italic },
			{ "cursive", FontStyles.Italic },
			{ "kursiv", FontStyles.Italic },
			{ "inclined", FontStyles.Oblique },
			{ "oblique", FontStyles.Oblique },
			{ "backslanted", FontStyles.Oblique },
			{ "backslant", FontStyles.Oblique },
			{ "slanted", FontStyles.Oblique },
		}, startOfStringOnly: false ) {
		};
		/// <summary>
		/// Multi-word entries match across any separator run, so "Ultra-Condensed" and
		/// "Ultra_Condensed" both straighten to "Ultra Condensed" before the case-insensitive
		/// lookup.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PatternRegex<FontStretch> fontStretchRegex = new PatternRegex<FontStretch>( new Dictionary<string, FontStretch>() {
			{ "extra compressed", FontStretches.UltraCondensed },
			{ "ext compressed", FontStretches.UltraCondensed },
			{ "ultra compressed", FontStretches.UltraCondensed },
			{ "ultra condensed", FontStretches.UltraCondensed },
			{ "ultra cond", FontStretches.UltraCondensed },
			{ "compressed", FontStretches.ExtraCondensed },
			{ "extra condensed", FontStretches.ExtraCondensed },
			{ "ext condensed", FontStretches.ExtraCondensed },
			{ "extra cond", FontStretches.ExtraCondensed },
			{ "ext cond", FontStretches.ExtraCondensed },
			{ "narrow", FontStretches.SemiCondensed },
			{ "compact", FontStretches.SemiCondensed },
			{ "semi condensed", FontStretches.SemiCondensed },
			{ "semi cond", FontStretches.SemiCondensed },
			{ "wide", FontStretches.SemiExpanded },
			{ "semi expanded", FontStretches.SemiExpanded },
			{ "semi extended", FontStretches.SemiExpanded },
			{ "extra expanded", FontStretches.ExtraExpanded },
			{ "ext expanded", FontStretches.ExtraExpanded },
			{ "extra extended", FontStretches.ExtraExpanded },
			{ "ext extended", FontStretches.ExtraExpanded },
			{ "ultra expanded", FontStretches.UltraExpanded },
			{ "ultra extended", FontStretches.UltraExpanded },
			{ "condensed", FontStretches.Condensed },
			{ "cond", FontStretches.Condensed },
			{ "expanded", FontStretches.Expanded },
			{ "extended", FontStretches.Expanded },
		}, startOfStringOnly: false ) {
		};
		/// <summary>
		/// The "face" suffix makes AddNonSpaceAndSuffix also register forms such as "boldface" and
		/// "bold face", and the spaceless forms such as "extrabold", all mapping to the same
		/// weight.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PatternRegex<FontWeight> fontWeightRegex = new PatternRegex<FontWeight>( new Dictionary<string, FontWeight>() {
			{ "extra thin", FontWeights.Thin },
			{ "ext thin", FontWeights.Thin },
			{ "ultra thin", FontWeights.Thin },
			{ "extra light", FontWeights.ExtraLight },
			{ "ext light", FontWeights.ExtraLight },
			{ "ultra light", FontWeights.ExtraLight },
			{ "semi bold", FontWeights.DemiBold },
			{ "demi bold", FontWeights.DemiBold },
			{ "extra bold", FontWeights.ExtraBold },
			{ "ext bold", FontWeights.ExtraBold },
			{ "ultra bold", FontWeights.ExtraBold },
			{ "extra black", FontWeights.ExtraBlack },
			{ "ext black", FontWeights.ExtraBlack },
			{ "ultra black", FontWeights.ExtraBlack },
			{ "bold", FontWeights.Bold },
			{ "thin", FontWeights.Thin },
			{ "light", FontWeights.Light },
			{ "medium", FontWeights.Medium },
			{ "black", FontWeights.Black },
			{ "heavy", FontWeights.Black },
			{ "demi", FontWeights.DemiBold },
			{ "ultra", FontWeights.ExtraBold },
		}, patternSuffix: "face", startOfStringOnly: false ) {
		};
		/// <summary>
		/// Short weight codes that match only as the last token of the string; the keys are regex
		/// fragments, so "W5" finds no dictionary entry and gets its weight from the predicate
		/// passed in RunFontDifferentiation.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PatternRegex<FontWeight> abbreviatedWeightRegex = new PatternRegex<FontWeight>( new Dictionary<string, FontWeight>() {
			{ @"EL", FontWeights.ExtraLight },
			{ @"EB", FontWeights.ExtraBold },
			{ @"SB", FontWeights.SemiBold },
			{ @"B", FontWeights.Bold },
			{ @"L", FontWeights.Light },
			{ @"M", FontWeights.Medium },
			{ @"R", FontWeights.Regular },
			{ @"H", FontWeights.Heavy },
			{ @"UH", FontWeights.ExtraBlack },
			{ @"U", FontWeights.UltraBold },
			{ @"W\d{1,3}", FontWeights.Normal },
		}, startOfStringOnly: false, endOfStringOnly: true ) {
		};
		/// <summary>
		/// A two- or three-digit face number; the single value 0 makes this a unique-value pattern,
		/// and the caller uses Match only to remove the number.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PatternRegex<int> faceNumberRegex = new PatternRegex<int>( new Dictionary<string, int>() {
			{ @"\d{2,3}", 0 },
		}, startOfStringOnly: false ) {
		};
		/// <summary>
		/// Weight words stripped from an English face name before "Bold" is appended in
		/// ToSimulatedBold; every value is Normal, so only the removal matters, and the
		/// start-or-separator prefix lets a leading word match.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PatternRegex<FontWeight> weightSimulationRegex = new PatternRegex<FontWeight>( new Dictionary<string, FontWeight>() {
			{ "extra light", FontWeights.Normal },
			{ "ext light", FontWeights.Normal },
			{ "ultra light", FontWeights.Normal },
			{ "semi bold", FontWeights.Normal },
			{ "demi bold", FontWeights.Normal },
			{ "bold", FontWeights.Normal },
			{ "thin", FontWeights.Normal },
			{ "light", FontWeights.Normal },
			{ "medium", FontWeights.Normal },
			{ "demi", FontWeights.Normal },
		}, startOfStringOnly: null ) {
		};
		/// <summary>
		/// Indexed by the last digit of a face number (number % 10) and tested against the resolved
		/// axes; null slots and indexes past the end reject through IsAccepted. For 55, index 5
		/// accepts only a Normal stretch.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly Predicate<TypefaceAxes>[] candidateFaceNumber1Predicates = {
			null,                                   // 0 unused
			null,                                   // 1 unused
			null,                                   // 2 unused
			axes => axes.Stretch > FontStretches.Normal,                                    // 3
			axes => axes.Stretch > FontStretches.Normal && axes.Style != FontStyles.Normal, // 4
			axes => axes.Stretch == FontStretches.Normal,                                   // 5
			axes => axes.Stretch == FontStretches.Normal && axes.Style != FontStyles.Normal,// 6
			axes => axes.Stretch < FontStretches.Normal,                                    // 7
			axes => axes.Stretch < FontStretches.Normal && axes.Style != FontStyles.Normal, // 8
			axes => axes.Stretch < FontStretches.Condensed,                                 // 9
		};
		/// <summary>
		/// Indexed by number / 10. For 55 the index is 5, which accepts weights from Normal through
		/// Medium; the final slot covers index 10.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly Predicate<TypefaceAxes>[] candidateFaceNumber2Predicates = {
			null,                       // 0 unused
			null,                       // 1 unused
			axes => axes.Weight < FontWeights.Normal,               // 2
			axes => axes.Weight < FontWeights.Normal,               // 3
			axes => axes.Weight < FontWeights.Normal,               // 4
			axes => axes.Weight >= FontWeights.Normal && axes.Weight <= FontWeights.Medium,    // 5
			axes => axes.Weight > FontWeights.Normal,               // 6
			axes => axes.Weight > FontWeights.Normal,               // 7
			axes => axes.Weight > FontWeights.Normal,               // 8
			axes => axes.Weight > FontWeights.Normal,               // 9
			axes => axes.Weight > FontWeights.Normal,               // >9
		};
		/// <summary>
		/// Used for three-digit numbers only, indexed by number / 100, to test weight.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly Predicate<TypefaceAxes>[] candidateFaceNumber3Predicates = {
			null,                       // 0 unused
			axes => axes.Weight < FontWeights.Normal,               // 1
			axes => axes.Weight < FontWeights.Normal,               // 2
			axes => axes.Weight < FontWeights.Normal,               // 3
			axes => axes.Weight >= FontWeights.Normal && axes.Weight <= FontWeights.Medium,    // 4
			axes => axes.Weight >= FontWeights.Normal && axes.Weight <= FontWeights.Medium,    // 5
			axes => axes.Weight > FontWeights.Normal,               // 6
			axes => axes.Weight > FontWeights.Normal,               // 7
			axes => axes.Weight > FontWeights.Normal,               // 8
			axes => axes.Weight > FontWeights.Normal,               // >8
		};
		/// <summary>
		/// Used for three-digit numbers only, indexed by the middle digit, (number % 100) / 10, to
		/// test stretch.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly Predicate<TypefaceAxes>[] candidateFaceNumber4Predicates = {
			null,                       // 0 unused
			axes => axes.Stretch < FontStretches.Normal,            // 1
			axes => axes.Stretch < FontStretches.Normal,            // 2
			axes => axes.Stretch == FontStretches.Normal,           // 3
			axes => axes.Stretch > FontStretches.Normal,            // >3
		};
		/// <summary>
		/// Used for three-digit numbers only, indexed by the last digit: slot 0 demands a Normal
		/// style, slot 1 any other style.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly Predicate<TypefaceAxes>[] candidateFaceNumber5Predicates = {
			axes => axes.Style == FontStyles.Normal,  // 0
			axes => axes.Style != FontStyles.Normal,  // >0
		};

		/// <summary>
		/// In the non-localized path these resolved values can differ from what the font reports.
		/// </summary>
		public TypefaceAxes Axes { get; }
		public IEnumerable<KeyValuePair<CultureInfo, string>> FamilyNames { get; }
		public IEnumerable<KeyValuePair<CultureInfo, string>> FaceNames { get; }
		/// <summary>
		/// Set only by the constructor that takes a GlyphFont; instances from the private
		/// constructor keep the default false.
		/// </summary>
		public bool AreNamesMalformed { get; }
		/// <summary>
		/// Starts from the flags ExtractStyleWeightStretch reports; the simulation methods OR in
		/// BoldSimulation or ItalicSimulation.
		/// </summary>
		public StyleSimulations Win32Styles { get; }

		/// <summary>
		/// Used by the simulation methods; it does not set AreNamesMalformed.
		/// </summary>
		private GlyphFontAdjustedData( TypefaceAxes axes, IEnumerable<KeyValuePair<CultureInfo, string>> familyNames, IEnumerable<KeyValuePair<CultureInfo, string>> faceNames, StyleSimulations win32Styles ) {
			this.Axes = axes;
			this.FamilyNames = familyNames;
			this.FaceNames = faceNames;
			this.Win32Styles = win32Styles;
		}

		/// <summary>
		/// GlyphFontFamilyAndFace supplies both the full name sets and the primary names that the
		/// rest of the constructor chooses among.
		/// </summary>
		internal GlyphFontAdjustedData( GlyphFont font ) {
			font.ExtractStyleWeightStretch( out FontStyle specifiedStyle, out FontWeight specifiedWeight, out FontStretch specifiedStretch, out bool isBoldSimulated, out bool isItalicSimulated, out StyleSimulations win32Styles );
			GlyphFontFamilyAndFace fontFamilyAndFace = new GlyphFontFamilyAndFace( font );
			fontFamilyAndFace.ExtractFamilyAndFaceNames( isBoldSimulated, out IEnumerable<KeyValuePair<CultureInfo, string>> originalFamilyNames, out IEnumerable<KeyValuePair<CultureInfo, string>> originalFaceNames, out bool familyAndFaceAreLocalized, out bool malformedNames );
			this.AreNamesMalformed = malformedNames;
            // Localized names are kept as they are and the reported axes are used unchanged, with
            // no name parsing.
            if ( familyAndFaceAreLocalized ) {
                this.Axes = new TypefaceAxes(specifiedStyle, specifiedWeight, specifiedStretch);
                this.FamilyNames = originalFamilyNames;
                this.FaceNames = originalFaceNames;
            } else {
                // With no primary family, the Win32 family is used and the face is cleared so the
                // Win32 face is picked below; a missing face becomes the Win32 face or an empty
                // string, which RunFontDifferentiation treats as no face.
                string originalFamilyName = fontFamilyAndFace.PrimaryFamilyName;
                string originalFaceName = fontFamilyAndFace.PrimaryFaceName;
                if ( originalFamilyName == null ) {
                    originalFamilyName = fontFamilyAndFace.PrimaryWin32FamilyName;
                    originalFaceName = null;
                }
                if ( originalFaceName == null ) {
                    originalFaceName = fontFamilyAndFace.PrimaryWin32FaceName ?? string.Empty;
                }
                RunFontDifferentiation( specifiedStyle, specifiedWeight, specifiedStretch, originalFamilyName, originalFaceName, fontFamilyAndFace, out FontStyle resolvedStyle, out FontWeight resolvedWeight, out FontStretch resolvedStretch, out string finalFamilyName, out string finalFaceName );
                this.Axes = new TypefaceAxes( resolvedStyle, resolvedWeight, resolvedStretch );
                // An unchanged primary family keeps its localized family and face sets, falling
                // back to the Win32 face set when there is no face set; an unchanged Win32 family
                // keeps the Win32 sets.
                if ( finalFamilyName == fontFamilyAndFace.PrimaryFamilyName ) {
                    this.FamilyNames = fontFamilyAndFace.FamilyNames;
                    this.FaceNames = fontFamilyAndFace.FaceNames ?? fontFamilyAndFace.Win32FaceNames;
                } else if ( finalFamilyName == fontFamilyAndFace.PrimaryWin32FamilyName ) {
                    this.FamilyNames = fontFamilyAndFace.Win32FamilyNames;
                    this.FaceNames = fontFamilyAndFace.Win32FaceNames;
                } else {
                    // The family was rewritten by stripping words, so only the rewritten family
                    // and the constructed face exist, tagged with the primary language.
                    this.FamilyNames = new KeyValuePair<CultureInfo, string>[] { new KeyValuePair<CultureInfo, string>( fontFamilyAndFace.PrimaryLanguage, finalFamilyName ) };
                    this.FaceNames = new KeyValuePair<CultureInfo, string>[] { new KeyValuePair<CultureInfo, string>( fontFamilyAndFace.PrimaryLanguage, finalFaceName ) };
                }
            }
            this.Win32Styles = win32Styles;
		}

		/// <summary>
		/// Works on one string, the family followed by the face words, and each Match removes one
		/// recognised word from it. Example: family "Arial Narrow", face "Bold", reported Bold and
		/// Condensed: "Arial Narrow Bold" loses " Narrow " to become "Arial Bold", then loses "
		/// Bold" to become "Arial". Both stretches are below Normal, so Condensed is kept. The
		/// family differs from the original, so the final family is "Arial" and the face is "Narrow
		/// Bold".
		/// </summary>
		internal static void RunFontDifferentiation( FontStyle specifiedStyle,
													  FontWeight specifiedWeight,
													  FontStretch specifiedStretch,
													  string originalFamilyName,
													  string originalFaceName,
													  GlyphFontFamilyAndFace fontFamilyAndFace,
													  out FontStyle resolvedStyle,
													  out FontWeight resolvedWeight,
													  out FontStretch resolvedStretch,
													  out string finalFamilyName,
													  out string finalFaceName ) {
													  
			// Trimming matters because later checks look for whole words bounded by separators or
			// string edges.
			string trimmedFamilyName = originalFamilyName.Trim();
			string trimmedOriginalFaceName = originalFaceName.Trim();
			string regularFaceName = regularFaceRegex.Match( ref trimmedOriginalFaceName ).Key;		// got to be before the following two lines
			// The face is appended only when it adds something: an empty face (such as a lone
			// "Regular", now stripped) or a face already present as whole words in the family
			// leaves the family alone, so "Arial Black" with face "Black" stays "Arial Black".
			string resolvedName = trimmedOriginalFaceName.Length == 0 || PatternRegex.IndexOfSubstring( trimmedFamilyName, trimmedOriginalFaceName ) >= 0 ? trimmedFamilyName : trimmedFamilyName + " " + trimmedOriginalFaceName;
			KeyValuePair<string, FontStyle> styleEntry = fontStyleRegex.Match( ref resolvedName ); // got to be before the following lines

			KeyValuePair<string, FontStretch> stretchEntry = fontStretchRegex.Match( ref resolvedName );    // got to be before the weight check below

			KeyValuePair<string, FontWeight> weightEntry = fontWeightRegex.Match( ref resolvedName );    // got to be before the following lines
			// The abbreviation table is tried only when no spelled-out weight word was found.
			if ( weightEntry.Key == null ) {
				// An abbreviation is accepted only when it is exactly the whole original face name
				// and lies within 100 of the reported weight, and primary family + " " + primary
				// face equals the Win32 family; a veto leaves resolvedName unchanged and returns
				// the default pair.
				weightEntry = abbreviatedWeightRegex.Match( ref resolvedName, ( ref KeyValuePair<string, FontWeight> match ) => {
															if ( match.Key == originalFaceName ) {
																// A "W" code carries its own weight: a single digit
																// means hundreds, so "W6" becomes 600, two or three
																// digits are taken as they are, and 0 is rejected.
																if ( match.Key.StartsWith( "W", StringComparison.InvariantCultureIgnoreCase ) ) {
																	int weightNumber = int.Parse( match.Key.Substring( 1 ), NumberStyles.Integer, CultureInfo.InvariantCulture );
																	if ( weightNumber >= 1 && weightNumber <= 9 )
																		weightNumber *= 100;
																	if ( weightNumber >= 1 && weightNumber <= 999 )
																		match = new KeyValuePair<string, FontWeight>( match.Key, FontWeight.FromOpenTypeWeight( weightNumber ) );
																	else
																		return false;
																}
																return Math.Abs( specifiedWeight.ToOpenTypeWeight() - match.Value.ToOpenTypeWeight() ) <= 100
																	&& fontFamilyAndFace != null
																	&& fontFamilyAndFace.PrimaryWin32FamilyName != null
																	&& fontFamilyAndFace.PrimaryWin32FaceName != null
																	&& fontFamilyAndFace.PrimaryFamilyName != null
																	&& fontFamilyAndFace.PrimaryFaceName != null
																	&& fontFamilyAndFace.PrimaryFamilyName + " " + fontFamilyAndFace.PrimaryFaceName == fontFamilyAndFace.PrimaryWin32FamilyName;
															}
															return false;
														} );
			}

			// Decides whether the weight from the name or the reported weight wins. Example:
			// reported 400 with "Bold" (700) falls through every test, so Bold wins; reported 600
			// with "Medium" (500) is within 150 and is not Normal, Medium or Bold, so 600 is kept.
			KeyValuePair<string, FontWeight> resolvedWeightEntry;
			// A null key only marks that the reported value won; ConstructFaceName falls back to
			// the matched word through ??, so that word still names the face.
			if ( weightEntry.Key == null )
				resolvedWeightEntry = new KeyValuePair<string, FontWeight>( null, specifiedWeight );
			else if ( specifiedWeight < FontWeights.Normal && weightEntry.Value < FontWeights.Normal )
				resolvedWeightEntry = new KeyValuePair<string, FontWeight>( null, specifiedWeight );
			else if ( specifiedWeight > FontWeights.Medium && weightEntry.Value > FontWeights.Medium && specifiedWeight != FontWeights.Bold )
				resolvedWeightEntry = new KeyValuePair<string, FontWeight>( null, specifiedWeight );
			else if ( ( ( specifiedWeight == FontWeights.Normal || specifiedWeight == FontWeights.Medium ) && ( weightEntry.Value == FontWeights.Normal || weightEntry.Value == FontWeights.Medium ) ) ||
					  ( Math.Abs( specifiedWeight.ToOpenTypeWeight() - weightEntry.Value.ToOpenTypeWeight() ) <= 150 && specifiedWeight != FontWeights.Normal && specifiedWeight != FontWeights.Medium && specifiedWeight != FontWeights.Bold   ) )
				resolvedWeightEntry = new KeyValuePair<string, FontWeight>( null, specifiedWeight );
			else
				resolvedWeightEntry = weightEntry;

			resolvedWeight = resolvedWeightEntry.Value;    // got to be after resolving

			// The reported stretch is kept when the name has none or both lie on the same side of
			// Normal; otherwise the name's stretch wins, including whenever the reported stretch
			// is Normal.
			KeyValuePair<string, FontStretch> resolvedStretchEntry;
			if ( stretchEntry.Key == null )
				resolvedStretchEntry = new KeyValuePair<string, FontStretch>( null, specifiedStretch );
			else if ( specifiedStretch < FontStretches.Normal && stretchEntry.Value < FontStretches.Normal )
				resolvedStretchEntry = new KeyValuePair<string, FontStretch>( null, specifiedStretch );
			else if ( specifiedStretch > FontStretches.Normal && stretchEntry.Value > FontStretches.Normal )
				resolvedStretchEntry = new KeyValuePair<string, FontStretch>( null, specifiedStretch );
			else
				resolvedStretchEntry = stretchEntry;

			resolvedStretch = resolvedStretchEntry.Value;    // got to be after resolving

			// A style word in the name always overrides the reported style.
			KeyValuePair<string, FontStyle> resolvedStyleEntry;
			if ( styleEntry.Key == null )
				resolvedStyleEntry = new KeyValuePair<string, FontStyle>( null, specifiedStyle );
			else
				resolvedStyleEntry = styleEntry;

			resolvedStyle = resolvedStyleEntry.Value;    // got to be after resolving

			// Strips a leading face number only if its digits agree with the resolved axes; the
			// return value is unused. Example: family "Helvetica", face "55 Roman": "Roman" was
			// stripped as the regular word, resolvedName is "Helvetica 55", and 55 passes (5 with
			// Normal stretch, 5 with a Normal-to-Medium weight), leaving "Helvetica".
			faceNumberRegex.Match( ref resolvedName, ( ref KeyValuePair<string, int> match ) => {
				if ( PatternRegex.IndexOfSubstring( originalFaceName, match.Key ) == 0 ) {    // only at start of the string
					int number = int.Parse( match.Key, NumberStyles.Integer, CultureInfo.InvariantCulture );
                    TypefaceAxes axes = new TypefaceAxes(resolvedStyleEntry.Value, resolvedWeightEntry.Value, resolvedStretchEntry.Value);
                    // Both lengths run the last-digit and number / 10 tests; for three digits,
                    // number / 10 keeps the first two digits.
                    if ( match.Key.Length == 2 || match.Key.Length == 3 ) {
						if ( !IsAccepted( candidateFaceNumber1Predicates, number % 10, axes ) )
							return false;
						if ( !IsAccepted( candidateFaceNumber2Predicates, number / 10, axes ) )
							return false;
					}
					// Three-digit numbers additionally test the first, middle and last digits on
					// their own.
					if ( match.Key.Length == 3 ) {
						if ( !IsAccepted( candidateFaceNumber3Predicates, number / 100, axes ) )
							return false;
						if ( !IsAccepted( candidateFaceNumber4Predicates, ( number % 100 ) / 10, axes ) )
							return false;
						if ( !IsAccepted( candidateFaceNumber5Predicates, ( number % 10 ), axes ) )
							return false;
					}
					return true;
				} else
					return false;
			} );
			
			// The comparison is exact, against the untrimmed original; otherwise each face word
			// comes from the resolved entry or, when that key was cleared, from the word
			// originally matched.
			if ( originalFamilyName == resolvedName ) {
				finalFamilyName = originalFamilyName;
				finalFaceName = originalFaceName;
			} else {
				finalFamilyName = resolvedName;
				finalFaceName = ConstructFaceName( resolvedStyle, resolvedWeight, resolvedStretch, resolvedStyleEntry.Key ?? styleEntry.Key, resolvedWeightEntry.Key ?? weightEntry.Key, resolvedStretchEntry.Key ?? stretchEntry.Key, regularFaceName );
			}

        }

		/// <summary>
		/// Joins stretch, weight and style in that order with single spaces, using a supplied word
		/// or else the axis value's ToString for any non-Normal axis; with nothing to show, it
		/// returns regularFaceName or "Regular". For Oblique, Bold and Normal with no words it
		/// gives "Bold Oblique".
		/// </summary>
		internal static string ConstructFaceName( FontStyle style, FontWeight weight, FontStretch stretch, string styleName = null, string weightName = null, string stretchName = null, string regularFaceName = null ) {
			if ( weightName == null && weight != FontWeights.Normal )
				weightName = weight.ToString();
			if ( stretchName == null && stretch != FontStretches.Normal )
				stretchName = stretch.ToString();
			if ( styleName == null && style != FontStyles.Normal )
				styleName = style.ToString();
			StringBuilder sb = new StringBuilder( 7 );
			if ( stretchName != null )
				sb.Append( stretchName );
			if ( weightName != null ) {
				if ( sb.Length > 0 )
					sb.Append( " " );
				sb.Append( weightName );
			}
			if ( styleName != null ) {
				if ( sb.Length > 0 )
					sb.Append( " " );
				sb.Append( styleName );
			}
			if ( sb.Length == 0 )
				sb.Append( regularFaceName ?? "Regular" );
			return sb.ToString();
		}

		/// <summary>
		/// Bold-italic applies bold first and then oblique to that result; any other value returns
		/// this unchanged.
		/// </summary>
		internal GlyphFontAdjustedData ToSimulated( StyleSimulations styleSimulations ) {
			switch ( styleSimulations ) {
			case StyleSimulations.BoldSimulation:
				return ToSimulatedBold();
			case StyleSimulations.ItalicSimulation:
				return ToSimulatedOblique();
			case StyleSimulations.BoldItalicSimulation:
				return ToSimulatedBold().ToSimulatedOblique();
			default:
				return this;
			}
		}

		/// <summary>
		/// The weight is forced to exactly Bold, so a heavier weight such as Black is lowered as
		/// well; only an exact Bold returns this.
		/// </summary>
		internal GlyphFontAdjustedData ToSimulatedBold() {
			TypefaceAxes axes = this.Axes;
			if ( axes.Weight == FontWeights.Bold )
				return this;
			axes = new TypefaceAxes( axes.Style, FontWeights.Bold, axes.Stretch );
			IEnumerable<KeyValuePair<CultureInfo, string>> faceNames;
			// Only the primary English face name carries over: the regular word and one weight
			// word are stripped and "Bold" appended, so "Light Italic" becomes "Italic Bold" and
			// "Regular" becomes "Bold"; with no English entry, a name is built from the new axes
			// under culture 0x409.
			KeyValuePair<CultureInfo, string> englishEntry = LocalizedStringsHelper.GetPrimaryEnglishEntry( this.FaceNames );
			if ( englishEntry.Key != null ) {
				string faceName = englishEntry.Value;
				regularFaceRegex.Match( ref faceName );
				weightSimulationRegex.Match( ref faceName );
				faceName = faceName.Length == 0 ? "Bold" : faceName + " " + "Bold";
				faceNames = new KeyValuePair<CultureInfo, string>[] { new KeyValuePair<CultureInfo, string>( englishEntry.Key, faceName ) };
			} else
				faceNames = new KeyValuePair<CultureInfo, string>[] { new KeyValuePair<CultureInfo, string>( CultureInfoProvider.GetCultureInfo( 0x409 ), ConstructFaceName( axes.Style, axes.Weight, axes.Stretch ) ) };
			// The family name sequence is passed on as the same reference.
			return new GlyphFontAdjustedData( axes, this.FamilyNames, faceNames, this.Win32Styles | StyleSimulations.BoldSimulation );
		}
        /// <summary>
        /// An existing Win32 bold flag returns this; a weight above 550 (SemiBold and heavier) only
        /// gains the flag and keeps its axes and names; lighter weights go through ToSimulatedBold.
        /// </summary>
        internal GlyphFontAdjustedData ToSimulatedWin32Bold()
        {
            if( (this.Win32Styles & StyleSimulations.BoldSimulation) != 0 )
                return this;
			if ( this.Axes.Weight.ToOpenTypeWeight() > 550 )
				return new GlyphFontAdjustedData( this.Axes, this.FamilyNames, this.FaceNames, this.Win32Styles | StyleSimulations.BoldSimulation );
            return this.ToSimulatedBold();
        }
		/// <summary>
		/// Italic and Oblique both count as already slanted; otherwise the style becomes Oblique.
		/// </summary>
		internal GlyphFontAdjustedData ToSimulatedOblique() {
			TypefaceAxes axes = this.Axes;
			if ( axes.Style == FontStyles.Italic || axes.Style == FontStyles.Oblique )
				return this;
			axes = new TypefaceAxes( FontStyles.Oblique, axes.Weight, axes.Stretch );
			IEnumerable<KeyValuePair<CultureInfo, string>> faceNames;
			KeyValuePair<CultureInfo, string> englishEntry = LocalizedStringsHelper.GetPrimaryEnglishEntry( this.FaceNames );
			if ( englishEntry.Key != null ) {
				string faceName = englishEntry.Value;
				regularFaceRegex.Match( ref faceName );
				// After the regular word is removed, "Bold" becomes "Bold Oblique" and "Regular"
				// becomes "Oblique".
				faceName = faceName.Length == 0 ? "Oblique" : faceName + " " + "Oblique";
				faceNames = new KeyValuePair<CultureInfo, string>[] { new KeyValuePair<CultureInfo, string>( englishEntry.Key, faceName ) };
			} else
				faceNames = new KeyValuePair<CultureInfo, string>[] { new KeyValuePair<CultureInfo, string>( CultureInfoProvider.GetCultureInfo( 0x409 ), ConstructFaceName( axes.Style, axes.Weight, axes.Stretch ) ) };
			return new GlyphFontAdjustedData( axes, this.FamilyNames, faceNames, this.Win32Styles | StyleSimulations.ItalicSimulation );
		}

		/// <summary>
		/// An existing Win32 italic flag returns this, any non-Normal style only gains the flag,
		/// and an upright face is converted by ToSimulatedOblique.
		/// </summary>
		internal GlyphFontAdjustedData ToSimulatedWin32Oblique() {
			if ( ( this.Win32Styles & StyleSimulations.ItalicSimulation ) != 0 )
				return this;
			if ( this.Axes.Style != FontStyles.Normal )
				return new GlyphFontAdjustedData( this.Axes, this.FamilyNames, this.FaceNames, this.Win32Styles | StyleSimulations.ItalicSimulation );
			return this.ToSimulatedOblique();
		}

		/// <summary>
		/// A digit with no slot, because it is past the end of the table or the slot is null,
		/// counts as a rejection, so the tables define which digits are meaningful.
		/// </summary>
		private static bool IsAccepted( Predicate<TypefaceAxes>[] predicates, int number, TypefaceAxes axes ) {
			if ( number >= predicates.Length )
				return false;
			Predicate<TypefaceAxes> predicate = predicates[number];
			return predicate != null && predicate( axes );
		}

		private abstract class PatternRegex {
			/// <summary>
			/// Spaces in pattern keys widen to runs of this class, and the regex prefixes and
			/// postfixes use it to require a word boundary.
			/// </summary>
			protected const string singleSeparatorPattern = @"[\s.\055_]";
			protected static readonly Regex separatorRegex = new Regex( singleSeparatorPattern + "+", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.CultureInvariant );
			/// <summary>
			/// Case-insensitive, invariant-culture, whole-word search. Only the first occurrence is
			/// tested, so if it is glued to other letters the result is -1 even when a later
			/// occurrence would qualify; an empty value also gives -1. ("Arial Black", "Black")
			/// gives 6, and ("Blackletter", "Black") gives -1.
			/// </summary>
			internal static int IndexOfSubstring( string s, string value ) {
				if ( value.Length > 0 ) {
					int i = s.IndexOf( value, StringComparison.InvariantCultureIgnoreCase );
					if ( i < 0 || !IsSeparatorOrEdgeOfString( s, i - 1 ) || !IsSeparatorOrEdgeOfString( s, i + value.Length ) ) {
						return -1;
					}
					return i;
				} else {
					return -1;
				}
			}
			/// <summary>
			/// Positions -1 and Length count as edges, and other out-of-range positions are false;
			/// inside the string, only space, hyphen, period and underscore count, narrower than
			/// the regex class, which takes any \s.
			/// </summary>
			private static bool IsSeparatorOrEdgeOfString( string s, int index ) {
				if ( index >= 0 && index < s.Length ) {
					switch ( s[index] ) {
					case ' ':
					case '-':
					case '.':
					case '_':
						return true;
					default:
						return false;
					}
				} else if ( index == -1 || index == s.Length)
					return true;
				return false;
			}
		}

		/// <summary>
		/// Compiles the dictionary's words into one case-insensitive right-to-left regex and maps
		/// the matched text back to its value.
		/// </summary>
		private sealed class PatternRegex<T> : PatternRegex where T: struct, IEquatable<T> {
			internal delegate bool Predicate( ref KeyValuePair<string, T> match );

			private readonly Dictionary<string, T> patterns;
			/// <summary>
			/// Set when every pattern maps to the same value; Match then uses it directly, which
			/// lets keys that are regex fragments still yield a value.
			/// </summary>
			private readonly T? uniquePatternValue;
			/// <summary>
			/// When true, matched text is straightened (separator runs become one space) before
			/// lookup so it can equal a dictionary key.
			/// </summary>
			private readonly bool anyPatternHasSpace;
			/// <summary>
			/// When true, a removed match is replaced by an empty string rather than a space.
			/// </summary>
			private readonly bool startOrEndOfStringOnly;
			private readonly Regex regex;

			/// <summary>
			/// startOfStringOnly and endOfStringOnly are three-way: true anchors to the string
			/// edge, false demands one or more separators, and null allows either; the defaults
			/// give a separator-only prefix and an edge-or-separator postfix.
			/// </summary>
			public PatternRegex( IDictionary<string, T> patterns, string patternSuffix = null, bool? startOfStringOnly=false, bool? endOfStringOnly = default(bool?) ) {
				this.uniquePatternValue = GetUniqueValueOrNull( patterns.Values );
				this.patterns = AddNonSpaceAndSuffix( patterns, patternSuffix, out this.anyPatternHasSpace );
				string prefix, postfix;
				// startOfStringOnly decides whenever it is set, even to false; endOfStringOnly is
				// consulted only when startOfStringOnly is null.
				this.startOrEndOfStringOnly = startOfStringOnly ?? endOfStringOnly ?? false;
				prefix = $"({( startOfStringOnly == true ? @"\A" : startOfStringOnly == false ? singleSeparatorPattern + "+" : "\\A|" + singleSeparatorPattern + "+" )})";
				postfix = $"({( endOfStringOnly == true ? @"\z" : endOfStringOnly == false ? singleSeparatorPattern + "+" : @"\z|" + singleSeparatorPattern + "+" )})";
				string[] patternClauses = new string[this.patterns.Count];
				int i = 0;
				foreach ( string key in this.patterns.Keys ) {
					// Only spaces are rewritten; other key text, such as \d{1,3}, stays regex
					// syntax.
					patternClauses[i++] = "(" + key.Replace( " ", singleSeparatorPattern + "+" ) + ")";
				}
				string valuePattern = "(?<value>" + String.Join( "|", patternClauses ) + ")";
				// ExplicitCapture keeps only the named value group, and RightToLeft makes the scan
				// start from the end of the string.
				this.regex = new Regex( prefix + valuePattern + postfix, RegexOptions.IgnoreCase | RegexOptions.ExplicitCapture | RegexOptions.Compiled | RegexOptions.RightToLeft | RegexOptions.CultureInvariant );
			}

			/// <summary>
			/// Removes at most one match, the rightmost, from input and returns its key and value;
			/// the predicate may rewrite the pair or veto it, and with no accepted match input is
			/// unchanged and the default pair, with a null Key, comes back.
			/// </summary>
			public KeyValuePair<string, T> Match( ref string input, Predicate predicate = null ) {
				KeyValuePair<string, T> match = new KeyValuePair<string, T>();
				// Captured before input is reassigned, for the end-of-string test in the
				// evaluator.
				int inputLength = input.Length;

				input = this.regex.Replace( input, m => {
					// The value group excludes the surrounding separators, so the key is the word
					// itself in the input's casing.
					string straightenedKey = this.anyPatternHasSpace ? separatorRegex.Replace( m.Groups["value"].Value, " " ) : m.Groups["value"].Value;
					T value;
					// Otherwise a key missing from the dictionary, as regex-fragment keys produce,
					// leaves value at default(T).
					if ( this.uniquePatternValue.HasValue )
						value = this.uniquePatternValue.Value;
					else
						this.patterns.TryGetValue( straightenedKey, out value );
					match = new KeyValuePair<string, T>( straightenedKey, value );
					if ( predicate == null || predicate( ref match ) ) {
						// The prefix and postfix consumed the separators on both sides, so a match
						// inside the string becomes one space to keep its neighbours apart, while
						// one touching either end is dropped; " Narrow " in "Arial Narrow Bold"
						// yields "Arial Bold".
						if ( !this.startOrEndOfStringOnly && m.Index != 0 && m.Index + m.Length != inputLength ) {
							return " ";
						} else
							return string.Empty;
					} else {
						// A veto puts the matched text back and clears the result; with a replace
						// count of 1, no earlier occurrence is tried.
						match = default(KeyValuePair<string, T>);
						return m.Value;
					}
				}, 1 );
				return match;
			}

			/// <summary>
			/// Returns null when any two values differ or there are none.
			/// </summary>
			private static T? GetUniqueValueOrNull( IEnumerable<T> values ) {
				T? uniqueValue = null;
				foreach ( T value in values ) {
					if ( uniqueValue == null )
						uniqueValue = value;
					else if ( !value.Equals( uniqueValue.Value ) ) {
						uniqueValue = null;
						break;
					}
				}
				return uniqueValue;
			}

			/// <summary>
			/// Each key gives itself, its form with the first space removed, and suffixed forms
			/// with and without a space: "extra bold" with "face" adds "extra bold", "extrabold",
			/// "extra boldface", "extra bold face", "extraboldface" and "extrabold face".
			/// Dictionary.Add throws on a case-insensitive duplicate, and any suffix sets
			/// anyPatternHasSpace because " " + suffix contains a space.
			/// </summary>
			private static Dictionary<string, T> AddNonSpaceAndSuffix( IEnumerable<KeyValuePair<string, T>> patterns, string suffix, out bool anyPatternHasSpace ) {
				anyPatternHasSpace = suffix != null;
				Dictionary<string, T> dictionary = new Dictionary<string, T>( StringComparer.InvariantCultureIgnoreCase );
				foreach ( var p in patterns ) {
					int spaceNdx = p.Key.IndexOf( ' ' );
					if ( spaceNdx >= 0 ) {
						anyPatternHasSpace = true;
						var keyWithoutSpace = p.Key.Remove( spaceNdx, 1 );
						dictionary.Add( keyWithoutSpace, p.Value );
						if ( suffix != null ) {
							dictionary.Add( keyWithoutSpace + suffix, p.Value );
							dictionary.Add( keyWithoutSpace + " " + suffix, p.Value );
						}
					}
					dictionary.Add( p.Key, p.Value );
					if ( suffix != null ) {
						dictionary.Add( p.Key + suffix, p.Value );
						dictionary.Add( p.Key + " " + suffix, p.Value );
					}
				}
				return dictionary;
			}
		}
	}
}
