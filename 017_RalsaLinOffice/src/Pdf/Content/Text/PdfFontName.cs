/*
 * Wraps a PDF name used as a font name and handles its subset tag, which is six uppercase letters
 * and a '+' in front of the base name. IsSubset detects the tag, the prefix properties split it
 * off, and Subset writes a new tag from an integer hash. A missing name is read as PdfName.Empty,
 * so default(PdfFontName) can be used and equals a font name built from an empty name.
 */
#pragma warning disable 1591

using System;
using System.Diagnostics;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal struct PdfFontName : IEquatable<PdfFontName>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfName value;

        internal PdfFontName(PdfName value)
        {
            this.value = value;
        }
        public PdfFontName(PdfStandardFontName value)
            : this(PdfEnum.GetName(value)) { }
        public PdfFontName(String value)
            : this(PdfName.Create(value)) { }
        /// <summary>
        /// Builds a combined name from the base font name's bytes and the CMap name's bytes through
        /// ByteArraySegment.Concat.
        /// </summary>
        public PdfFontName(PdfFontName baseFont, PdfName cMapName)
            : this(PdfName.Create(ByteArraySegment.Concat(baseFont.Value.Value, cMapName.Value, 45))) { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName Value => value ?? PdfName.Empty;

        /// <summary>
        /// Returns null for both a missing and an empty name, so callers can test for absence with
        /// one null check.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName ValueOrNull => value is null || value.Value.Count == 0 ? null : value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Boolean IsSubset
        {
            get
            {
                if (value is PdfName)
                {
                    var bytes = value.Value;
                    // Needs at least eight bytes, so a tag with nothing after the '+' is not a
                    // subset; for example "ABCDEF+Arial" passes and "ABCDEF+" does not.
                    if (bytes.Count > 7)
                    {
                        for (Int32 j = 0; j < 6; ++j)
                        {
                            if (bytes[j] < 'A' || bytes[j] > 'Z')
                                return false;
                        }
                        if (bytes[6] != '+')
                            return false;
                        return true;
                    }
                }
                return false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName ValueWithoutSubsetPrefix => IsSubset ? value.Subname(7) : Value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName SubsetPrefix => IsSubset ? value.Subname(0, 6) : PdfName.Empty;

        internal PdfFontName WithoutSubsetPrefix => IsSubset ? new PdfFontName(ValueWithoutSubsetPrefix) : this;

        public PdfStandardFontName Standard
        {
            get
            {
                PdfName name = ValueWithoutSubsetPrefix;
                // Known standard names are tried first, and alternative spellings are then
                // converted by a numeric cast to PdfStandardFontName.
                if (PdfEnum.GetEnum<PdfStandardFontName>(name) is PdfStandardFontName standardFontName)
                    return standardFontName;
                if (PdfEnum.GetEnum<PdfStandardFontNameAlternative>(name) is PdfStandardFontNameAlternative standardFontNameAlternative)
                    return (PdfStandardFontName) standardFontNameAlternative;
                return PdfStandardFontName.Unknown;
            }
        }

        internal PdfFontName Subset(Int32 subsetHash)
        {
            ByteArraySegment bytes = Value.Value;
            // An existing tag is dropped first, so re-subsetting replaces the tag instead of
            // stacking a second one.
            if (IsSubset)
                bytes = bytes.GetRange(7);
            Byte[] subsetBytes = new Byte[7 + bytes.Count];
            bytes.BlockCopy(subsetBytes, 7);
            subsetBytes[6] = (Byte) '+';
            // 308915776 is 26 to the sixth power, so the hash folds into what six base-26 letters
            // can hold; the loop fills from the last letter backwards, for example 27 gives
            // "AAAABB+" before the name.
            subsetHash = Math.Abs(subsetHash) % 308915776;
            for (Int32 j = 5; j >= 0; --j)
            {
                subsetBytes[j] = (Byte) (subsetHash % 26 + 'A');
                subsetHash /= 26;
            }
            return new PdfFontName(PdfName.Create(subsetBytes));
        }

        public override String ToString() => Value.ToString();

        #region "IEquatable"
        /// <summary>
        /// Comparison goes through Value, so a null name and an empty name are equal and share a
        /// hash code.
        /// </summary>
        public Boolean Equals(PdfFontName other) => Value.Equals(other.Value);
        public override Boolean Equals(Object obj) => obj is PdfFontName other ? Equals(other) : false;
        public override Int32 GetHashCode() => Value.GetHashCode();

        public static Boolean operator ==(PdfFontName first, PdfFontName second) => first.Equals(second);
        public static Boolean operator !=(PdfFontName first, PdfFontName second) => !(first == second);
        #endregion
    }
}
