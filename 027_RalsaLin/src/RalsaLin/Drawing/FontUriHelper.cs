/*
 * Builds, parses and resolves the URIs that locate fonts. These are pack URIs whose package part
 * is written with commas in place of slashes, file URIs, and relative locations combined with a
 * base URI. The pack scheme is registered with UriParser before the static pack application base
 * is built, so that later pack strings parse. IsEnumerable accepts file URIs and pack application
 * URIs. GetFontLocation and GetFriendlyLocation convert between a location string and an absolute
 * URI, and ConvertFamilyNameAndLocationToFriendlyName joins a location and a family name into one
 * escaped string.
 */
using System;
using System.IO;
using System.IO.Packaging;
using System.Security;

namespace RalsaLin.Drawing
{
    internal static class FontUriHelper
    {
        private const string UriSchemePack = "pack";

        private const string PackageApplicationBaseUriEscaped = "application:///";

        private static readonly Uri PackApplicationBaseUri = CreatePackApplicationBaseUri();
        private static readonly char[] InvalidFileNameChars = System.IO.Path.GetInvalidFileNameChars();

        internal static void RegisterUriSchemePackIfUnknown()
        {
            try
            {
                // Registers a generic-authority parser, so an authority such as 'application:,,,'
                // is kept whole; -1 means the scheme has no default port.
                if (!UriParser.IsKnownScheme(UriSchemePack))
                    UriParser.Register(new GenericUriParser(GenericUriParserOptions.GenericAuthority), UriSchemePack, -1);
            }
            catch (SecurityException)
            {
                // If registration is denied with a SecurityException, the call still succeeds when
                // the scheme is already known, and otherwise throws InvalidOperationException.
                if (!UriParser.IsKnownScheme(PackUriHelper.UriSchemePack))
                    throw new InvalidOperationException();
            }
        }

        private static Uri CreatePackApplicationBaseUri()
        {
            RegisterUriSchemePackIfUnknown();
            // The ',,,' stands for '///', because slashes in the package component are written as
            // commas (see CreatePackUri(string)).
            return new Uri("pack://application:,,,/");
        }

        internal static bool IsEnumerable(this Uri uri) => uri.IsEnumerable(out _, out _);

        /// <summary>
        /// isFile is assigned in the first operand, so it is false whenever a pack application URI
        /// matched. The out string is a local path for files and the part component for pack URIs.
        /// </summary>
        internal static bool IsEnumerable(this Uri uri, out bool isFile, out string localPathOrPartComponent) => (isFile = uri.IsFile(out localPathOrPartComponent)) || uri.IsPackApplication(out localPathOrPartComponent);

        private static bool IsFile(this Uri uri, out string localPath)
        {
            if (uri.IsAbsoluteUri && uri.IsFile)
            {
                localPath = uri.LocalPath;
                return true;
            }
            localPath = null;
            return false;
        }

        private static bool IsPackApplication(this Uri uri, out string partComponent)
        {
            return uri.IsPack(out string packageComponent, out partComponent) && string.Compare(packageComponent, PackageApplicationBaseUriEscaped, StringComparison.OrdinalIgnoreCase) == 0;
        }

        internal static bool IsPack(this Uri uri, out string packageComponent, out string partComponent)
        {
            if (uri.IsAbsoluteUri && uri.Scheme == UriSchemePack)
            {
                packageComponent = uri.GetPackageComponent();
                partComponent = uri.GetPartComponent();
                return true;
            }
            else
            {
                packageComponent = null;
                partComponent = null;
            }
            return false;
        }

        internal static Uri CreatePackApplicationUri(string partComponent) => new Uri(CreatePackUri(PackApplicationBaseUri, partComponent, null));

        internal static Uri CreatePackUri(string packageComponent, string partComponent, string fragment = null) => new Uri(CreatePackUri(CreatePackUri(packageComponent), partComponent, fragment));

        internal static string CreatePackUri(Uri packUri, string partComponent, string fragment)
        {
            // The part is escaped through a relative Uri, so characters such as spaces become
            // percent-escapes before it is combined with the base.
            if (partComponent is not null)
                partComponent = new Uri(partComponent, UriKind.Relative).GetComponents(UriComponents.SerializationInfoString, UriFormat.UriEscaped);

            // Relative combination: a part starting with '/' replaces the base path, and any other
            // part resolves against the base's directory.
            if (partComponent is not null)
                packUri = new Uri(packUri, partComponent);

            // The fragment is appended exactly as given, so it must carry its own leading '#'.
            if (fragment is not null)
                packUri = new Uri(packUri.GetComponents(UriComponents.AbsoluteUri, UriFormat.UriEscaped) + fragment);

            return packUri.GetComponents(UriComponents.AbsoluteUri, UriFormat.UriEscaped);
        }

        internal static Uri CreatePackUri(string packageComponent)
        {
            // A fragment is cut off only when the first '#' comes after index 0.
            int i = packageComponent.IndexOf('#');
            if (i > 0)
                packageComponent = packageComponent.Substring(0, i);

            packageComponent = EscapeSpecialCharacters(packageComponent);

            packageComponent = packageComponent.Replace('/', ',');
            packageComponent = UriSchemePack + Uri.SchemeDelimiter + packageComponent;

            return new Uri(packageComponent);
        }

        private static string GetPackageComponent(this Uri packUri) => Uri.UnescapeDataString(packUri.GetComponents(UriComponents.HostAndPort, UriFormat.UriEscaped).Replace(',', '/'));

        private static string GetPartComponent(this Uri packUri)
        {
            Uri partUri = new Uri(packUri.GetComponents(UriComponents.Path | UriComponents.KeepDelimiter, UriFormat.SafeUnescaped), UriKind.Relative);
            string partComponent = partUri.GetComponents(UriComponents.SerializationInfoString, UriFormat.UriEscaped);
            // A path of '' or '/' names only a package, so null is returned.
            if (IsPartNameEmpty(partComponent))
                return null;
            return partComponent;
        }

        private static bool IsPartNameEmpty(string partName) => partName.Length == 0 || (partName.Length == 1 && partName[0] == '/');

        internal static bool IsSupportedSchemeForAbsoluteFontFamilyUri(this Uri absoluteUri) => absoluteUri.IsFile;

        internal static bool IsReferenceToSystemFonts(string s)
        {
            // True means the string may be used as a location relative to a base. An empty string,
            // or one starting with '#', has no path part and counts as true.
            if (string.IsNullOrEmpty(s) || s[0] == '#')
                return true;

            int fragmentSeparatorIndex = s.IndexOf('#');
            if (fragmentSeparatorIndex < 0)
                fragmentSeparatorIndex = s.Length;

            // Only the part before '#' is checked. A character that is invalid in file names
            // causes rejection whether it appears raw or percent-escaped; HexUnescape advances the
            // index past each escape.
            if (s.IndexOfAny(InvalidFileNameChars, 0, fragmentSeparatorIndex) >= 0)
                return false;

            int hexEscapingIndex = s.IndexOf('%', 0, fragmentSeparatorIndex);
            while (hexEscapingIndex >= 0)
            {
                char unescapedChar = Uri.HexUnescape(s, ref hexEscapingIndex);
                if (Array.IndexOf(InvalidFileNameChars, unescapedChar) >= 0)
                    return false;

                hexEscapingIndex = s.IndexOf('%', hexEscapingIndex, fragmentSeparatorIndex - hexEscapingIndex);
            }

            // A path made only of dots, optionally followed by whitespace, is rejected: '..#Arial'
            // gives false, while '.fonts#X' passes because 'f' stops the scan.
            if (s[0] == '.')
            {
                int i = 1;

                while (i < fragmentSeparatorIndex && s[i] == '.')
                    i++;

                while (i < fragmentSeparatorIndex && char.IsWhiteSpace(s[i]))
                  i++;

                if (i == fragmentSeparatorIndex)
                    return false;
            }

            return true;
        }

        internal static Uri GetFontLocation(this Uri baseUri, ref string location)
        {
            if (baseUri is not null && !baseUri.IsAbsoluteUri)
                throw new ArgumentException("URI must be absolute.", nameof(baseUri));

            Uri absoluteUri;

            // An absolute location must be a file URI. It is written back in unescaped absolute
            // form, and the base is not used.
            if (!string.IsNullOrEmpty(location) && Uri.TryCreate(location, UriKind.Absolute, out absoluteUri))
            {
                if (!absoluteUri.IsSupportedSchemeForAbsoluteFontFamilyUri())
                    throw new ArgumentException(Messages.InvalidAbsoluteUriInFontFamilyName, nameof(location));

                location = absoluteUri.GetComponents(UriComponents.AbsoluteUri, UriFormat.SafeUnescaped);
            }
            else
            {
                if (baseUri is null)
                    throw new ArgumentException(Messages.NullBaseUriParam(nameof(baseUri), nameof(location)), nameof(location));

                if (string.IsNullOrEmpty(location))
                    location = "./";
                else if (IsReferenceToSystemFonts(location))
                    location = "./" + location;

                absoluteUri = new Uri(baseUri, location);
            }

            return absoluteUri;
        }

        internal static string GetFriendlyLocation(ref Uri baseUri)
        {
            // A file base is returned as its unescaped absolute string and baseUri is set to null,
            // so the caller holds a location that needs no base. Any other base is kept and './'
            // is returned; a null base gives null.
            if (baseUri is not null)
            {
                if (baseUri.IsSupportedSchemeForAbsoluteFontFamilyUri())
                {
                    string friendlyLocation = baseUri.GetComponents(UriComponents.AbsoluteUri, UriFormat.SafeUnescaped);
                    baseUri = null;
                    return friendlyLocation;
                }
                else
                    return "./";
            }
            return null;
        }

        internal static string GetExtension(this Uri uri) => System.IO.Path.GetExtension(uri.GetComponents(UriComponents.Path, UriFormat.Unescaped));

        internal static Uri GetDirectory(this Uri uri) => new Uri(uri, ".");

        /// <summary>
        /// An empty string throws, because the last character is read without a length check.
        /// </summary>
        internal static bool IsFolderLocalPath(string localPath) => localPath[localPath.Length - 1] is char last && (last == System.IO.Path.DirectorySeparatorChar || last == System.IO.Path.AltDirectorySeparatorChar);

        internal static string ConvertFamilyNameAndLocationToFriendlyName(string familyName, string location)
        {
            // '%' is escaped before '#', so the '%23' added for '#' is not escaped again. For
            // example, family 'A#B' with location './' gives './#A%23B'. Commas are then doubled
            // across the whole result.
            string escapedFamilyName = familyName.Replace("%", "%25").Replace("#", "%23");
            if (!string.IsNullOrEmpty(location))
                escapedFamilyName = location + "#" + escapedFamilyName;

            return escapedFamilyName.Replace(",", ",,");
        }

        /// <summary>
        /// '%' comes first in this array, so the percent signs added for '@', ',' and '?' are not
        /// escaped again. Escaping commas here, before slashes turn into commas, keeps a literal
        /// comma apart from one that stands for a slash.
        /// </summary>
        private static readonly char[] specialCharacters = new char[] { '%', '@', ',', '?' };
        private static string EscapeSpecialCharacters(string path)
        {
            string specialCharacterString;
            foreach (char specialCharacter in specialCharacters)
            {
                specialCharacterString = specialCharacter.ToString();
                if (path.Contains(specialCharacterString))
                    path = path.Replace(specialCharacterString, Uri.HexEscape(specialCharacter));
            }
            return path;
        }
    }
}
