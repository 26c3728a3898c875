using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text;
using System.Xml.Serialization;

using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Fonts.IO;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Static font registry. All cached collections and the null and fallback entries are built at
    /// type initialization and rebuilt by Reset.
    /// </summary>
    internal static class PdfFonts
    {
        /// <summary>
        /// Returns the system font families.
        /// </summary>
        public static ICollection<PdfFontFamily> SystemFontFamilies
        {
            get
            {
                return systemFontFamilies;
            }
        }

        /// <summary>
        /// Returns the standard font families.
        /// </summary>
        public static ICollection<PdfFontFamily> StandardFontFamilies
        {
            get
            {
                return standardFontFamilies;
            }
        }

        /// <summary>
        /// Gets the null font family.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfFontFamily NullFontFamily
        {
            get { return nullFontFamily; }
        }

        /// <summary>
        /// Gets the null font face.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfFontFace NullFontFace
        {
            get { return nullFontFace; }
        }

        /// <summary>
        /// Default fallback font family.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static PdfFontFamily DefaultFallbackFontFamily
        {
            get { return defaultFallbackFontFamily; }
        }

        /// <summary>
        /// Returns the collection of system font faces.
        /// </summary>
        public static ICollection<PdfFontFace> SystemFontFaces
        {
            get
            {
                // A new wrapper is created on every read. It spans every face of every system
                // family.
                return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(SystemFontFamilies,
                                ff => ff.GetFontFaces());
            }
        }

        /// <summary>
        /// Returns the collection of standard font faces.
        /// </summary>
        public static ICollection<PdfFontFace> StandardFontFaces
        {
            get
            {
                return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(StandardFontFamilies,
                                ff => ff.GetFontFaces());
            }
        }

        /// <summary>
        /// Creates Uri from a location and obtains the font family collection.
        /// </summary>
        /// <param name="location">
        /// The folder containing the fonts. This can be either a fully qualified path or
        /// a path relative to the current directory.
        /// </param>
        public static ICollection<PdfFontFamily> GetFontFamilies(string location)
        {
            return GetFontFamilies(GetUri(location));
        }

        /// <summary>
        /// Creates an absolute file uri from a location using current directory as base address.
        /// </summary>
        /// <param name="location">
        /// The folder containing the fonts. This can be either a fully qualified path or
        /// a path relative to the current directory.
        /// </param>
        internal static Uri GetUri(string location)
        {
            // A null or empty location means the current directory. A relative path is resolved
            // against the current directory at call time, so later directory changes do not affect
            // a Uri already built.
            if (String.IsNullOrEmpty(location))
                location = Directory.GetCurrentDirectory();
            else
            {
                if (! Path.IsPathRooted(location))
                    location = Path.GetFullPath(location);
            }

            // The trailing separator makes the Uri denote a folder, so relative font names such as
            // "./#Name" resolve inside it rather than next to it. For example, "fonts" with
            // current directory C:\app becomes C:\app\fonts\.
            location += Path.DirectorySeparatorChar;

            return UriHelper.CreateFileUri(location);
        }

        /// <summary>
        /// Creates relative pack uri from assemblyName and location specified and obtains the font family collection.
        /// </summary>
        /// <param name="assemblyName">Name of the assembly from which the fonts are loaded.</param>
        /// <param name="location">The folder inside the assembly from which the fonts are loaded.</param>
        public static ICollection<PdfFontFamily> GetFontFamilies(string assemblyName, string location)
        {
            return GetFontFamilies(GetUri(assemblyName, location));
        }

        /// <summary>
        /// Creates relative pack uri from assemblyName and location specified.
        /// </summary>
        /// <param name="assemblyName">Name of the assembly from which the fonts are loaded.</param>
        /// <param name="location">The folder inside the assembly from which the fonts are loaded.</param>
        internal static Uri GetUri(string assemblyName, string location)
        {
            // Builds "/Asm;Component/Loc/". For example, assemblyName "Lib" and location "Fonts"
            // give "/Lib;Component/Fonts/". Without an assembly name the path is relative to the
            // application assembly, and with both empty it is just "/".
            StringBuilder destination = StringBuilderCache.Acquire(16);

            destination.Append('/');

            if (!String.IsNullOrEmpty(assemblyName))
                destination.Append(assemblyName).Append(";Component/");

            if (!String.IsNullOrEmpty(location))
                destination.Append(location).Append('/');

            return FontUriHelper.CreatePackApplicationUri(StringBuilderCache.ReleaseAndToString(destination));
        }

        /// <summary>
        /// Gets the fonts in specified location.
        /// </summary>
        /// <param name="baseUri">The base Uri which represents the font family Uri to load from.</param>
        internal static ICollection<PdfFontFamily> GetFontFamilies(Uri baseUri)
        {
            // Only the public overload rejects null. The (Uri, string) overload passes its
            // arguments straight on.
            if (baseUri == null)
                throw new ArgumentNullException("baseUri");

            return GetFontFamilies(baseUri, null);
        }

        /// <summary>
        /// Gets the fonts in specified location.
        /// </summary>
        /// <param name="baseUri">The base Uri which represents the font family Uri to load from.</param>
        internal static ICollection<PdfFontFamily> GetFontFamilies(Uri baseUri, string location)
        {
            return GetFontFamilies(baseUri, location, false);
        }

        /// <summary>
        /// Gets the available font faces in a given location.
        /// </summary>
        /// <param name="location">
        /// The folder containing the fonts. This can be either a fully qualified path or
        /// a path relative to the current directory.
        /// </param>
        public static ICollection<PdfFontFace> GetFontFaces(string location)
        {
            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(
                                GetFontFamilies(location), ff => ff.GetFontFaces());
        }

        /// <summary>
        /// Gets the available font faces in an assembly.
        /// </summary>
        /// <param name="assemblyName">Name of the assembly from which the fonts are loaded.</param>
        /// <param name="location">The folder inside the assembly from which the fonts are loaded.</param>
        public static ICollection<PdfFontFace> GetFontFaces(string assemblyName, string location)
        {
            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(
                                GetFontFamilies(assemblyName, location), ff => ff.GetFontFaces());
        }

        /// <summary>
        /// Create a pack font uri from the font file data and generate a font face for it.
        ///
        /// If no font family can be obtained from the data, we return null.
        /// </summary>
        /// <param name="data">
        /// The font file data for a font we can use. This param must be non-null.
        /// </param>
        internal static PdfFontFace CreateFontFace(byte[] data)
        {
            // A null font family or missing typeface in the data yields null instead of an
            // exception. Only a null array throws.
            if (data == null)
                throw new ArgumentNullException("data");

            PackFontUri fontUri = new PackFontUri(data);
            // Takes the unsimulated face. Bold or oblique simulations of the same file are not
            // picked here.
            CanonicalGlyphTypeface canonical = fontUri.File[StyleSimulations.None];
            if (canonical == null || canonical.FontFamily == null)
                return null;

            return new PdfFontFace(PdfFontFamily.FromCanonical(canonical.FontFamily), canonical.Axes, canonical);
        }

        /// <summary>
        /// Get the FontFaces at the specified location.
        /// </summary>
        /// <param name="baseUri">The base Uri. This param must be non-null.</param>
        internal static ICollection<PdfFontFace> GetFontFaces(Uri baseUri)
        {
            if (baseUri == null)
                throw new ArgumentNullException("baseUri");

            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(
                                GetFontFamilies(baseUri, null), ff => ff.GetFontFaces());
        }

        /// <summary>
        /// Get the FontFaces at the specified location which are based on the specific baseUri.
        /// </summary>
        internal static ICollection<PdfFontFace> GetFontFaces(Uri baseUri, string location)
        {
            return new FontsTypefaceCollection<PdfFontFamily, PdfFontFace>(
                                GetFontFamilies(baseUri, location), ff => ff.GetFontFaces());
        }


        /// <summary>
        /// Use this method to clear all caches related to the GetFontFamilies.
        /// </summary>
        internal static void Reset()
        {
            // Canonical caches must be cleared first, because everything rebuilt below is derived
            // from them. Rebuilding before clearing would wrap stale entries.
            CanonicalFonts.Reset();

            systemFontFamilies = GetFontFamilies(null, null, true);
            standardFontFamilies = GetStandardFontFamilies();
            nullFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.NullFontFamily);
            // Must follow the null family assignment above, because the face is built from that
            // family.
            nullFontFace = new PdfFontFace(nullFontFamily, PdfFontStyle.Normal, PdfFontWeight.Normal, PdfFontStretch.Normal);
            defaultFallbackFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.DefaultFallbackFontFamily);
        }

        /// <summary>
        /// Wraps the canonical lookup so that each family keeps the identifier CanonicalFonts
        /// assigned to it. With isSystem true and no Uri, this lists the system fonts.
        /// </summary>
        private static ReadOnlyCollection<PdfFontFamily> GetFontFamilies(Uri baseUri, string location, bool isSystem)
        {
            return Array.AsReadOnly(CanonicalFonts.GetFontFamilies<PdfFontFamily>(baseUri, location, isSystem,
                delegate(FontFamilyIdentifier id, CanonicalFontFamily canonical) { return new PdfFontFamily(id, canonical); }));
        }

        private static ReadOnlyCollection<PdfFontFamily> GetStandardFontFamilies()
        {
            // Standard families get a friendly identifier with no base Uri, so Name returns their
            // family name without any prefix stripping.
            CanonicalCompositeFontFamily[] canonicalFontFamilies = CanonicalFonts.CanonicalSystemStandardDeviceFontFamilies;

            // Also assigns the field, so calling this from Reset or from the field initializer
            // leaves the same collection in place.
            return standardFontFamilies = Array.AsReadOnly(
                        Array.ConvertAll(
                            canonicalFontFamilies,
                            canonicalFontFamily => new PdfFontFamily(
                                                        FontFamilyIdentifier.CreateFriendly(null, canonicalFontFamily.Id.FamilyName, null),
                                                        canonicalFontFamily)));
        }

        internal static PdfFontFace GetStandardFontFace(string standardFontName)
        {
            // Unknown standard font names give null.
            CanonicalCompositeTypeface canonical = CanonicalFonts.GetCanonicalSystemStandardDeviceFont(standardFontName);

            if (canonical == null)
                return null;

            return new PdfFontFace(PdfFontFamily.FromCanonical(canonical.FontFamily), canonical.Axes, canonical);
        }

        internal static PdfFontFace GetSystemFontFace(string postScriptName, StyleSimulations styleSimulations)
        {
            // Unknown PostScript names give null. The requested style simulations select which
            // canonical typeface is returned.
            CanonicalGlyphTypeface canonical = CanonicalFonts.GetCanonicalSystemTypefaceByPostScriptName(postScriptName, styleSimulations);

            if (canonical == null)
                return null;

            return new PdfFontFace(PdfFontFamily.FromCanonical(canonical.FontFamily), canonical.Axes, canonical);
        }

        [Obfuscation]
        internal static void SetApplicationAssembly(Assembly value)
        {
            // The client invokes this to indicate the main assembly of the application.
            PackApplicationFontFileContainer.SetApplicationAssembly(value);
        }

        /// <summary>
        /// Static initializers run in textual order. nullFontFace depends on nullFontFamily, so
        /// that pair must stay in this order. The fields are volatile so that a thread reading
        /// after Reset sees each newly assigned reference.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile ReadOnlyCollection<PdfFontFamily> systemFontFamilies = GetFontFamilies(null, null, true);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile ReadOnlyCollection<PdfFontFamily> standardFontFamilies = GetStandardFontFamilies();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile PdfFontFamily nullFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.NullFontFamily);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile PdfFontFace nullFontFace = new PdfFontFace(nullFontFamily, PdfFontStyle.Normal, PdfFontWeight.Normal, PdfFontStretch.Normal);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static volatile PdfFontFamily defaultFallbackFontFamily = PdfFontFamily.FromCanonical(CanonicalFonts.DefaultFallbackFontFamily);
    }
}
