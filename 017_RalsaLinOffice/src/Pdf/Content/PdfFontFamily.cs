/*
 * PdfFontFamily holds a font family identity: a FontFamilyIdentifier made of a family name and an
 * optional base URI for a file folder or an assembly folder. It may also hold a
 * CanonicalFontFamily. Both are exposed through IFontFamily members that the FontFamilyExtensions
 * helpers receive for canonical lookup, equality and hashing. The public constructors build the
 * identifier from a name, a folder or an assembly folder. The internal constructor and
 * FromCanonical attach a canonical family that has already been resolved. Name, AssemblyName and
 * Location recover the parts the constructors took, and GetFontFaces turns each canonical typeface
 * into a PdfFontFace.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Drawing.Text;
using RalsaLin.Office.Drawing.Text.Fonts.IO;

using RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfFontFamily : IFontFamily, IEquatable<IFontFamily>, IEquatable<PdfFontFamily>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private FontFamilyIdentifier id;

        /// <summary>
        /// Returned by reference, so interface code can read or overwrite the identifier in place
        /// rather than getting a copy.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ref FontFamilyIdentifier IFontFamily._id
        {
            get
            {
                return ref id;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalFontFamily IFontFamily._canonical
        {
            get
            {
                return canonical;
            }
            set
            {
                canonical = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CanonicalFontFamily canonical;

        /// <summary>
        /// This class only stores the flag; its meaning is set by whoever assigns it through the
        /// interface.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IFontFamily._canonicalIsNull
        {
            get
            {
                return canonicalIsNull;
            }
            set
            {
                canonicalIsNull = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool canonicalIsNull;

        /// <summary>
        /// Instances of this type never report themselves as canonical.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IFontFamily.IsCanonical
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Creates a FontFamily from a font family name.
        /// </summary>
        public PdfFontFamily(string name)
        {
            // With a null base URI, Name returns the family name unchanged.
            id = FontFamilyIdentifier.Create(null, name);
        }

        /// <summary>
        /// Creates a font family with the given name from the fonts in the specified folder.
        /// </summary>
        /// <param name="location">
        /// The folder from which the font family is loaded. This can be either a fully qualified
        /// path or a path relative to the current directory.
        /// </param>
        /// <param name="name">The font family name.</param>
        public PdfFontFamily(string location, string name)
        {
            // The "./#" prefix makes the family relative to the folder URI; Name strips these
            // three characters again, so "Arial" is stored as "./#Arial" and read back as "Arial".
            id = FontFamilyIdentifier.Create(PdfFonts.GetUri(location), "./#" + name);
        }

        /// <summary>
        /// Creates a font family with the given name from the fonts embedded in the specified assembly.
        /// </summary>
        /// <param name="assemblyName">Name of the assembly from which the fonts are loaded.</param>
        /// <param name="location">The folder inside the assembly from which the fonts are loaded.</param>
        /// <param name="name">The font family name.</param>
        public PdfFontFamily(string assemblyName, string location, string name)
        {
            id = FontFamilyIdentifier.Create(PdfFonts.GetUri(assemblyName, location), "./#" + name);
        }

        internal PdfFontFamily(FontFamilyIdentifier id, CanonicalFontFamily canonical)
        {
            this.id = id;
            this.canonical = canonical;
        }

        internal static PdfFontFamily FromCanonical(CanonicalFontFamily canonical)
        {
            // A null canonical family yields a null family, not an exception.
            if (canonical == null)
                return null;

            return new PdfFontFamily(FontFamilyIdentifier.CreateFriendly(canonical.Id), canonical);
        }

        public string Name
        {
            get
            {
                // Any identifier with a base URI must carry the three-character prefix, otherwise
                // Substring(3) would cut real name characters.
                if (id.BaseUri == null)
                    return id.FamilyName;
                else
                    return id.FamilyName.Substring(3);  // remove './#' at the beginning
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string AssemblyName
        {
            get
            {
                string assemblyName, location;
                GetAssemblyNameAndLocation(id.BaseUri, out assemblyName, out location);

                return assemblyName;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Location
        {
            get
            {
                string assemblyName, location;
                GetAssemblyNameAndLocation(id.BaseUri, out assemblyName, out location);

                // PdfFonts.GetUri(assemblyName, location) appends a slash after the location, so
                // "Fonts/" is trimmed back to "Fonts".
                if (location != null && location.EndsWith("/", StringComparison.Ordinal))
                    location = location.Substring(0, location.Length - 1);

                return location;
            }
        }

        private static void GetAssemblyNameAndLocation(Uri uri, out string assemblyName, out string location)
        {
            bool isCurrentAssembly;
            string assemblyOrLocation;
            // A null URI, or one FontUriHelper does not accept, leaves both outputs null.
            if (uri != null && FontUriHelper.IsEnumerable(uri, out isCurrentAssembly, out assemblyOrLocation))
            {
                // For the current assembly only a location is known, so the assembly name stays
                // null.
                if (isCurrentAssembly)
                {
                    assemblyName = null;
                    location = assemblyOrLocation;
                }
                else
                    assemblyName = AssemblyIdentifier.FromPartComponent(assemblyOrLocation, out location).Name;
            }
            else
            {
                assemblyName = null;
                location = null;
            }
        }

        internal ICollection<PdfFontFace> GetFontFaces()
        {
            // The canonical family is resolved first, and the delegate wraps each of its typefaces
            // in a PdfFontFace bound to this family.
            return new TypefaceCollection<PdfFontFamily, PdfFontFace>(FontFamilyExtensions.GetCanonical(this).Typefaces, this,
                delegate(PdfFontFamily fontFamily, CanonicalTypeface canonicalTypeface)
                {
                    return new PdfFontFace(fontFamily, canonicalTypeface.Axes, canonicalTypeface);
                });
        }

        public bool Equals(PdfFontFamily other)
        {
            return FontFamilyExtensions.EqualsCore(this, other);
        }

        public override bool Equals(object obj)
        {
            PdfFontFamily other = obj as PdfFontFamily;

            // Only another PdfFontFamily can compare equal here, while the IEquatable<IFontFamily>
            // overload accepts any IFontFamily.
            if (other == null)
                return false;

            return FontFamilyExtensions.EqualsCore(this, other);
        }

        public override int GetHashCode()
        {
            return FontFamilyExtensions.GetHashCodeCore(this);
        }

        /// <summary>
        /// Returns the name with any "./#" prefix already removed.
        /// </summary>
        public override string ToString()
        {
            return Name;
        }

        bool IEquatable<IFontFamily>.Equals(IFontFamily other)
        {
            return FontFamilyExtensions.EqualsCore(this, other);
        }
    }
}
