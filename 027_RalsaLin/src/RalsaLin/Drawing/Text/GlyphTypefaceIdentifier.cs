using System;
using System.Globalization;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// Globally identifies a glyph typeface
    /// </summary>
    internal readonly struct GlyphTypefaceIdentifier : IEquatable<GlyphTypefaceIdentifier>
    {
        #region Public methods

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="typefaceSource">typeface source</param>
        /// <param name="styleSimulations">style simulations</param>
        public GlyphTypefaceIdentifier(Uri typefaceSource, StyleSimulations styleSimulations)
        {
            if (typefaceSource == null)
            {
                throw new ArgumentNullException("typefaceSource");
            }

            // Uri.Fragment and GetComponents throw on relative URIs, and equality and hashing read
            // the fragment.
            if (!typefaceSource.IsAbsoluteUri)
            {
                throw new ArgumentException("URI must be absolute.", "typefaceSource");
            }

            this.FontUri = typefaceSource;
            this.StyleSimulations = styleSimulations;
        }

        /// <summary>
        /// IEquatable&lt;&gt;.Equals implementation
        /// </summary>
        public bool Equals(GlyphTypefaceIdentifier other)
        {
            // Uri equality ignores the fragment, which carries the face index, so it is compared
            // separately. Without that, two faces of one file would be equal.
            return    this.StyleSimulations == other.StyleSimulations
                   && this.FontUri == other.FontUri
                   && this.FontUri.Fragment == other.FontUri.Fragment;
        }

        /// <summary>
        /// Checks whether the given object is equal to this GlyphTypeface
        /// </summary>
        /// <param name="obj">object to check</param>
        /// <returns>true if they are equal false otherwise</returns>
        public override bool Equals(object obj)
        {
            GlyphTypefaceIdentifier other;
            if (obj is GlyphTypefaceIdentifier i)
            {
                other = i;
            }
            else
            {
                return false;
            }

            return Equals(other);
        }

        /// <summary>
        /// Returns a hashcode for this instance.
        /// </summary>
        /// <returns>hashcode for this instance</returns>
        public override int GetHashCode()
        {
            // The Uri hash also ignores the fragment. Mixing the fragment in keeps faces of the
            // same file apart.
            int hash = this.FontUri.GetHashCode();
            string face = this.FontUri.Fragment;
            if (!string.IsNullOrEmpty(face))
            {
                hash = Hash.Multiply(hash) + face.GetHashCode();
            }
            return Hash.Scramble(Hash.Multiply(hash) + this.StyleSimulations.GetHashCode());
        }

        #endregion Public methods

        #region Internal methods

        /// <summary>
        /// Retrieve the typeface source uri without the fragment identifier
        /// and face index if found.
        /// </summary>
        /// <param name="faceIndex">Face index</param>
        /// <returns>uri to font file</returns>
        internal Uri GetFontUriAndFaceIndex(out int faceIndex)
        {
            string fragment = this.FontUri.GetComponents(UriComponents.Fragment, UriFormat.SafeUnescaped);

            if (!string.IsNullOrEmpty(fragment))
            {
                // NumberStyles.None rejects signs, spaces and values past Int32.MaxValue, so only
                // a plain non-negative number is accepted.
                if (!Int32.TryParse(fragment, NumberStyles.None, CultureInfo.InvariantCulture, out faceIndex))
                {
                    throw new ArgumentException("Font face index must be greater than or equal to zero.", "FontUri");
                }

                // Rebuilds the URI without its fragment so that it names the font file itself.
                return new Uri(this.FontUri.GetComponents(UriComponents.Scheme | UriComponents.UserInfo | UriComponents.Host |
                                                          UriComponents.Port | UriComponents.Path | UriComponents.Query,
                                                          UriFormat.SafeUnescaped));
            }
            else
            {
                // With no fragment the face index is 0 and the original URI is returned unchanged.
                faceIndex = 0;
                return this.FontUri;
            }
        }

        /// <summary>
        /// Uri to a font
        /// </summary>
        public Uri FontUri { get; }

        /// <summary>
        /// Requested style simulations.
        /// </summary>
        public StyleSimulations StyleSimulations { get; }

        #endregion Internal methods

        #region Diagnostic methods

        /// <summary>
        /// ToString
        /// </summary>
        public override string ToString()
        {
            return string.Format(
                    null,
                    "FontUri: '{0}', StyleSimulations = {1}",
                    FontUri, this.StyleSimulations);
        }

        #endregion Diagnostic methods
    }
}
