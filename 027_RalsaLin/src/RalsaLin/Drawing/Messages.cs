/*
 * Error message texts for the drawing code: fixed texts as constants, and texts with a value
 * inserted through the inherited Format helper. FontUriHelper.GetFontLocation raises
 * InvalidAbsoluteUriInFontFamilyName for an absolute location that is not a file URI, and
 * NullBaseUriParam when a relative location has no base.
 */
using System;
using System.Security.Permissions;

namespace RalsaLin.Drawing
{
    internal sealed class Messages : RalsaLin.Messages
    {
        /// <summary>
        /// The advance is the sum of the black-box width and both side bearings, so a large
        /// negative bearing can make it negative even when the width is positive.
        /// </summary>
        public const string CharacterMetricsNegativeHorizontalAdvance = "CharacterMetrics is not valid. The horizontal advance (defined as the sum of BlackBoxWidth, LeftSideBearing, and RightSideBearing) cannot be negative.";

        public const string CharacterMetricsNegativeVerticalAdvance = "CharacterMetrics is not valid. The vertical advance (defined as the sum of BlackBoxHeight, TopSideBearing, and BottomSideBearing) cannot be negative.";

        public const string CompositeFontDuplicateTypeface = "A FontFamily cannot have more than one FamilyTypeface with the same Style, Weight, and Stretch.";

        public const string CompositeFontInvalidUnicodeRange = "Unicode range is not valid.";

        public static string CodePointOutOfRange(int codePoint) => Format("'{0}' character is outside the Unicode code point range.", codePoint);

        public const string CompositeFontTooManyFamilyMaps = "The FontFamily cannot hold any more FamilyMaps.";

        public const string FaceIndexMustBePositiveOrZero = "Font face index must be greater than or equal to zero.";

        public const string FamilyMapTargetNotSet = "Cannot add FamilyMap because Target property is not set.";

        public const string InvalidAbsoluteUriInFontFamilyName = "An absolute URI in a font family name must have file:// scheme.";

        public static string LanguageMalformed(string ietfLanguageTag) => Format("'{0}' language tag must be empty or must conform to grammar defined in IETF RFC 3066.", ietfLanguageTag);

        public static string LanguageGetCultureFailure(string ietfLanguageTag) => Format("There is no registered CultureInfo with the IetfLanguageTag '{0}'.", ietfLanguageTag);

        public static string LanguageGetSpecificCulture(string ietfLanguageTag) => Format("Cannot find non-neutral culture related to '{0}'.", ietfLanguageTag);

        public static string NullBaseUriParam(string baseUriParamName, string locationParamName) => Format("'{0}' parameter cannot be null unless '{1}' is an absolute URI.", baseUriParamName, locationParamName);

        public const string SystemBaseUriIsNull = "System base URI is null.";

        public static string SystemBaseUriIsNotEnumerable(Uri uri) => Format("System base URI '{0}' is not enumerable (currently only 'file:///' and 'pack://application:,,,/' URIs are enumerable).", uri);

        /// <summary>
        /// The first path segment must hold the assembly name, optionally followed by a version and
        /// a public key token, separated by ';', before 'component'.
        /// </summary>
        public const string WrongFirstSegment = "The required pattern for URI containing \";component\" is \"AssemblyName;Vxxxx;PublicKey;component\", where Vxxxx is the assembly version and PublicKey is the 16-character string representing the assembly public key token. Vxxxx and PublicKey are optional.";

        public static string UnableToLocateResource(string resourceName) => Format("Cannot locate resource '{0}'.", resourceName);

        /// <summary>
        /// Both URI messages call uri.ToString(), so a null uri throws NullReferenceException
        /// instead of producing text.
        /// </summary>
        public static string UnableToLocateFile(Uri uri) => Format("'{0}' either doesn't exist or path to it is invalid or there are no sufficient permissions to access the file.", uri.ToString());

        public static string UnknownFontFormat(Uri uri) => Format("Format of font '{0}' is unknown.", uri.ToString());
    }
}
