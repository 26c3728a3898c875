/*
 * Wraps a PDF name used as a font's base name and handles the subset tag, six uppercase letters
 * followed by '+', that can prefix it: the tag is detected, stripped or generated from a hash.
 * Standard maps the untagged name onto the standard-font enumeration. Equality and hashing go
 * through Value, so a default instance and one holding an empty name compare equal.
 */
using RalsaLin.Binary;
using RalsaLin.Collections.Generic;
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content.Text
{
    internal struct PdfFontName : IEquatable<PdfFontName>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfName value;

        /// <summary>
        /// The field can be null, for example in a default instance; Value and ValueOrNull turn
        /// that into an empty name or null.
        /// </summary>
        internal PdfFontName(PdfName value)
        {
            this.value = value;
        }

        public PdfFontName(PdfStandardFontName value) : this(PdfEnum.GetName(value)) { }
        public PdfFontName(string value) : this(PdfName.Create(value)) { }

        /// <summary>
        /// Looks up the name without its subset tag, first among the standard names and then among
        /// the alternative spellings, which are cast to the standard enumeration by numeric value;
        /// anything else gives Unknown.
        /// </summary>
        public PdfStandardFontName Standard
        {
            get
            {
                var value = ValueWithoutSubsetPrefix;
                var nameToEnum = PdfEnum.GetEnum<PdfStandardFontName>(value);
                if (nameToEnum != null)
                    return nameToEnum.Value;

                var nameToEnum2 = PdfEnum.GetEnum<PdfStandardFontNameAlternative>(value);
                if (nameToEnum2 != null)
                    return (PdfStandardFontName)nameToEnum2.Value;

                return PdfStandardFontName.Unknown;
            }
        }

        /// <summary>
        /// Builds a combined name from the base font bytes and the CMap name, passing '-' to
        /// ByteArraySegment.Concat to join them.
        /// </summary>
        public PdfFontName(PdfFontName baseFont, PdfName cMapName) : this(PdfName.Create(ByteArraySegment.Concat(baseFont.Value.Value, cMapName.Value, (byte)'-'))) { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName Value => value ?? PdfName.Empty;
        /// <summary>
        /// Null for both a missing name and an empty one, unlike Value, which returns
        /// PdfName.Empty.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName ValueOrNull => (value != null) && (value.Value.Count != 0) ? value : null;

        /// <summary>
        /// A name counts as tagged only if it has more than seven bytes, its first six are 'A' to
        /// 'Z', and byte 6 is '+'. "ABCDEF+" alone is therefore not tagged.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsSubset
        {
            get
            {
                if (value != null)
                {
                    var value = this.value.Value;
                    if (value.Count > 7)
                    {
                        for (int i = 0; i < 6; i++)
                        {
                            if (value[i] < (byte)'A' || value[i] > (byte)'Z')
                                return false;
                        }
                        if (value[6] != (byte)'+')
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

        /// <summary>
        /// Any existing tag is dropped first, so the result always has exactly one. The hash is
        /// reduced modulo 26^6 and written as six base-26 letters, least significant last. Example:
        /// 27 gives "AAAABB+" followed by the name.
        /// </summary>
        internal PdfFontName Subset(int subsetHash)
        {
            var value = this.Value.Value;
            if (IsSubset)
                value = value.GetRange(7);

            var bytes = new byte[7 + value.Count];
            value.BlockCopy(bytes, 7);

            bytes[6] = (byte)'+';

            subsetHash = Math.Abs(subsetHash) % (26 * 26 * 26 * 26 * 26 * 26);
            for (int i = 5; i >= 0; i--)
            {
                bytes[i] = (byte)((subsetHash % 26) + 'A');
                subsetHash /= 26;
            }

            return new PdfFontName(PdfName.Create(bytes));
        }

        public override string ToString()
        {
            return Value.ToString();
        }

        public bool Equals(PdfFontName other)
        {
            return Value.Equals(other.Value);
        }

        public override bool Equals(object obj)
        {
            if (obj is PdfFontName)
                return Equals((PdfFontName)obj);
            else
                return false;
        }

        public override int GetHashCode()
        {
            return Value.GetHashCode();
        }

        public static bool operator ==(PdfFontName first, PdfFontName second)
        {
            return (first.Equals(second));
        }

        public static bool operator !=(PdfFontName first, PdfFontName second)
        {
            return (!(first == second));
        }
    }
}
