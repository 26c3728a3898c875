/*
 * Represents a font family for PDF content by pairing a FontFamilyIdentifier with an optional
 * CanonicalFontFamily. The public constructors build the identifier from a plain name, or from a
 * folder or assembly URI made by PdfFonts.GetUri, and put "./#" before the name when a base URI is
 * present. The internal constructor and FromCanonical attach an already resolved canonical family.
 * Equality and hashing are delegated to FontFamilyExtensions, and canonical lookup goes through
 * the GetCanonical extension. The explicit IFontFamily members expose the identifier by reference
 * and make the canonical fields readable and writable.
 */
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Drawing.Text.Fonts.IO;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfFontFamily : IFontFamily, IEquatable<IFontFamily>, IEquatable<PdfFontFamily>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FontFamilyIdentifier id;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalFontFamily canonical;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool canonicalIsNull;

        #region Construction

        public PdfFontFamily(string name)
        {
            id = FontFamilyIdentifier.Create(null, name);
        }

        public PdfFontFamily(string location, string name)
        {
            // The "./#" prefix marks the family name as relative to the base URI; Name removes
            // these three characters again.
            id = FontFamilyIdentifier.Create(PdfFonts.GetUri(location), "./#" + name);
        }

        public PdfFontFamily(string assemblyName, string location, string name)
        {
            id = FontFamilyIdentifier.Create(PdfFonts.GetUri(assemblyName, location), "./#" + name);
        }
        #endregion Construction

        internal PdfFontFamily(FontFamilyIdentifier id, CanonicalFontFamily canonical)
        {
            this.id = id;
            this.canonical = canonical;
        }

        internal static PdfFontFamily FromCanonical(CanonicalFontFamily canonical)
        {
            // A null canonical family gives null, so callers can pass an unresolved lookup
            // straight through.
            return canonical == null ? null : new PdfFontFamily(FontFamilyIdentifier.CreateFriendly(canonical.Id), canonical);
        }

        #region Explicit members

        public string Name
        {
            // Only names built with a base URI carry the three-character "./#" prefix, e.g.
            // "./#Arial" gives "Arial"; with no base URI the family name is returned as is.
            get { return id.BaseUri == null ? id.FamilyName : id.FamilyName.Substring(3); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string AssemblyName
        {
            get { string a, l; GetAssemblyNameAndLocation(id.BaseUri, out a, out l); return a; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Location
        {
            get
            {
                string a, l;
                // The out arguments are swapped relative to the local names, so a receives the
                // location and l the assembly name; a trailing "/" is then trimmed, e.g. "fonts/"
                // becomes "fonts".
                GetAssemblyNameAndLocation(id.BaseUri, out l, out a);
                if (a != null && a.EndsWith("/", StringComparison.Ordinal))
                {
                    a = a.Substring(0, a.Length - 1);
                }
                return a;
            }
        }

        static void GetAssemblyNameAndLocation(Uri uri, out string assemblyName, out string location)
        {
            bool isLocal; string path;
            // A null URI, or one FontUriHelper does not report as enumerable, yields null for both
            // outputs.
            if (uri != null && FontUriHelper.IsEnumerable(uri, out isLocal, out path))
            {
                if (isLocal)
                {
                    assemblyName = null;
                    location = path;
                }
                else
                {
                    // For a non-local URI the path is split into its assembly component, whose
                    // name is returned, and the remaining location.
                    assemblyName = AssemblyIdentifier.FromPartComponent(path, out location).Name;
                }
            }
            else
            {
                assemblyName = null;
                location = null;
            }
        }
        #endregion Explicit members

        internal ICollection<PdfFontFace> GetFontFaces()
        {
            var c = this.GetCanonical().Typefaces;
            // Each canonical typeface is wrapped in a PdfFontFace bound to this family and
            // carrying the typeface's own axes.
            return new TypefaceCollection<PdfFontFamily, PdfFontFace>(c, this, (fontFamily, canonicalTypeface) => new PdfFontFace(fontFamily, canonicalTypeface.Axes, canonicalTypeface));
        }

        #region Equality members

        public bool Equals(PdfFontFamily other)
        {
            return FontFamilyExtensions.EqualsCore(this, other);
        }

        public override bool Equals(object obj)
        {
            var other = obj as PdfFontFamily;
            // Only another PdfFontFamily can be equal here; comparison with other IFontFamily
            // types goes through the IEquatable<IFontFamily> implementation.
            return other != null && FontFamilyExtensions.EqualsCore(this, other);
        }

        public override int GetHashCode()
        {
            return FontFamilyExtensions.GetHashCodeCore(this);
        }

        public override string ToString()
        {
            return Name;
        }
        #endregion Equality members

        #region IEquatable<IFontFamily> members

        bool IEquatable<IFontFamily>.Equals(IFontFamily other)
        {
            return FontFamilyExtensions.EqualsCore(this, other);
        }
        #endregion IEquatable<IFontFamily> members

        #region IFontFamily members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ref FontFamilyIdentifier IFontFamily._id
        {
            get { return ref id; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CanonicalFontFamily IFontFamily._canonical
        {
            get { return this.canonical; }
            set { this.canonical = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IFontFamily._canonicalIsNull
        {
            get { return this.canonicalIsNull; }
            set { this.canonicalIsNull = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IFontFamily.IsCanonical
        {
            // Always false: this type wraps a family and is not itself canonical.
            get { return false; }
        }
        #endregion IFontFamily members
    }
}
