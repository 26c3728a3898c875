/*
 * Holds the process-wide PDF font families and faces and the factories that build more of them
 * from folders, assembly resources or raw font bytes. Each family built here is a PdfFontFamily
 * paired with a family from CanonicalFonts, and face collections wrap a family list and map each
 * family through PdfFontFamily.GetFontFaces. The cached system, standard, null and fallback
 * entries are filled by the static initializers and rebuilt together by Reset, which first resets
 * CanonicalFonts so the new wrappers reflect its fresh state.
 */
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Fonts.IO;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using Path = System.IO.Path;

namespace RalsaLin.Pdf.Content
{
    internal static class PdfFonts
    {
        /// <summary>
        /// Volatile, so readers on other threads see the new references that Reset assigns.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static volatile ReadOnlyCollection<PdfFontFamily> systemFontFamilies = GetFontFamilies(null, null, true);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static volatile ReadOnlyCollection<PdfFontFamily> standardFontFamilies = GetStandardFontFamilies();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static volatile PdfFontFamily nullFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.NullFontFamily);
        /// <summary>
        /// Static initializers run in textual order; this field reads nullFontFamily, so it must
        /// stay after it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static volatile PdfFontFace nullFontFace = new PdfFontFace(nullFontFamily, PdfFontStyle.Normal, PdfFontWeight.Normal, PdfFontStretch.Normal);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static volatile PdfFontFamily defaultFallbackFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.DefaultFallbackFontFamily);

        #region Font families and faces
        public static ICollection<PdfFontFamily> SystemFontFamilies
        {
            get { return systemFontFamilies; }
        }

        public static ICollection<PdfFontFamily> StandardFontFamilies
        {
            get { return standardFontFamilies; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfFontFamily NullFontFamily
        {
            get { return nullFontFamily; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfFontFace NullFontFace
        {
            get { return nullFontFace; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfFontFamily DefaultFallbackFontFamily
        {
            get { return defaultFallbackFontFamily; }
        }

        public static ICollection<PdfFontFace> SystemFontFaces
        {
            // Each read builds a new collection over the system family list current at that
            // moment, so faces follow a later Reset.
            get { return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(systemFontFamilies, ff => ff.GetFontFaces()); }
        }

        public static ICollection<PdfFontFace> StandardFontFaces
        {
            get { return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(standardFontFamilies, ff => ff.GetFontFaces()); }
        }

        public static ICollection<PdfFontFamily> GetFontFamilies(string location)
        {
            return GetFontFamilies(GetUri(location));
        }

        internal static Uri GetUri(string location)
        {
            // A null or empty location means the current directory, and a relative one is resolved
            // against it, e.g. "fonts" with current directory /app becomes /app/fonts.
            if (string.IsNullOrEmpty(location))
            {
                location = Directory.GetCurrentDirectory();
            }
            else if (!Path.IsPathRooted(location))
            {
                location = Path.GetFullPath(location);
            }
            // The trailing separator makes the file URI denote a directory.
            location = location + Path.DirectorySeparatorChar;
            return UriHelper.CreateFileUri(location);
        }

        public static ICollection<PdfFontFamily> GetFontFamilies(string assemblyName, string location)
        {
            return GetFontFamilies(GetUri(assemblyName, location));
        }

        internal static Uri GetUri(string assemblyName, string location)
        {
            // Builds a pack application path, e.g. assembly "Fonts" and location "ttf" give
            // "/Fonts;Component/ttf/"; with both empty the path is just "/".
            var sb = StringBuilderCache.Acquire(16);
            sb.Append('/');
            if (!string.IsNullOrEmpty(assemblyName))
            {
                sb.Append(assemblyName).Append(";Component/");
            }
            if (!string.IsNullOrEmpty(location))
            {
                sb.Append(location).Append('/');
            }
            return FontUriHelper.CreatePackApplicationUri(StringBuilderCache.ReleaseAndToString(sb));
        }

        internal static ICollection<PdfFontFamily> GetFontFamilies(Uri baseUri)
        {
            // A null base URI is rejected here; only the private overload used for the system list
            // is called with null.
            if (baseUri == null) throw new ArgumentNullException("baseUri");
            return GetFontFamilies(baseUri, null);
        }

        internal static ICollection<PdfFontFamily> GetFontFamilies(Uri baseUri, string location)
        {
            return GetFontFamilies(baseUri, location, false);
        }

        private static ReadOnlyCollection<PdfFontFamily> GetFontFamilies(Uri baseUri, string location, bool isSystem)
        {
            // The factory lambda lets CanonicalFonts create each wrapper with its identifier and
            // canonical family already paired.
            return Array.AsReadOnly(CanonicalFonts.GetFontFamilies(baseUri, location, isSystem, (id, canonical) => new PdfFontFamily(id, canonical)));
        }

        private static ReadOnlyCollection<PdfFontFamily> GetStandardFontFamilies()
        {
            var canonicalStandardFontFamilies = CanonicalFonts.CanonicalSystemStandardDeviceFontFamilies;
            // Assigns the field as well as returning it; each identifier keeps only the friendly
            // family name, with no base URI.
            return standardFontFamilies = Array.AsReadOnly(Array.ConvertAll(canonicalStandardFontFamilies, canonicalFontFamily => new PdfFontFamily(FontFamilyIdentifier.CreateFriendly(null, canonicalFontFamily.Id.FamilyName), canonicalFontFamily)));
        }

        internal static PdfFontFace GetStandardFontFace(string standardFontName)
        {
            var canonical = CanonicalFonts.GetCanonicalSystemStandardDeviceFont(standardFontName);
            // Returns null when no standard font matches the name; otherwise the face and a new
            // family wrapper share the canonical typeface.
            return canonical == null ? null : new PdfFontFace(PdfFontFamily.FromCanonical(canonical.FontFamily), canonical.Axes, canonical);
        }

        internal static PdfFontFace GetSystemFontFace(string postScriptName, StyleSimulations styleSimulations)
        {
            // Same pattern as GetStandardFontFace, but the lookup is by PostScript name together
            // with the requested style simulations.
            var canonical = CanonicalFonts.GetCanonicalSystemTypefaceByPostScriptName(postScriptName, styleSimulations);
            return canonical == null ? null : new PdfFontFace(PdfFontFamily.FromCanonical(canonical.FontFamily), canonical.Axes, canonical);
        }
        #endregion

        #region Font face factories
        public static ICollection<PdfFontFace> GetFontFaces(string location)
        {
            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(GetFontFamilies(location), ff => ff.GetFontFaces());
        }

        public static ICollection<PdfFontFace> GetFontFaces(string assemblyName, string location)
        {
            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(GetFontFamilies(assemblyName, location), ff => ff.GetFontFaces());
        }

        internal static PdfFontFace CreateFontFace(byte[] data)
        {
            if (data == null) throw new ArgumentNullException("data");
            var uri = new PackFontUri(data);
            // Only the typeface without style simulations is taken; if it or its family is missing
            // the result is null, and typeface is not used past the null-conditional check.
            var typeface = uri.File[StyleSimulations.None];
            var fontFamily = typeface?.FontFamily;
            return fontFamily == null ? null : new PdfFontFace(PdfFontFamily.FromCanonical(fontFamily), typeface.Axes, typeface);
        }

        internal static ICollection<PdfFontFace> GetFontFaces(Uri baseUri)
        {
            if (baseUri == null) throw new ArgumentNullException("baseUri");
            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(GetFontFamilies(baseUri, null), ff => ff.GetFontFaces());
        }

        internal static ICollection<PdfFontFace> GetFontFaces(Uri baseUri, string location)
        {
            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(GetFontFamilies(baseUri, location), ff => ff.GetFontFaces());
        }
        #endregion Font face factories

        #region Misc
        internal static void Reset()
        {
            // CanonicalFonts is reset first so every wrapper below is rebuilt from its new state,
            // in the same order as the field initializers.
            CanonicalFonts.Reset();
            systemFontFamilies = GetFontFamilies(null, null, true);
            standardFontFamilies = GetStandardFontFamilies();
            nullFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.NullFontFamily);
            nullFontFace = new PdfFontFace(nullFontFamily, PdfFontStyle.Normal, PdfFontWeight.Normal, PdfFontStretch.Normal);
            defaultFallbackFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.DefaultFallbackFontFamily);
        }

        [Obfuscation]
        internal static void SetApplicationAssembly(Assembly value)
        {
            PackApplicationFontFileContainer.SetApplicationAssembly(value);
        }
        #endregion Misc
    }
}
