/*
 * Holds the header line of a PDF file: a major and minor version, an optional literal header text
 * that overrides the text built from the version, and an optional run of binary marker characters.
 * Every setter except Position and Length first calls VerifyCanChange, so the header can be edited
 * only while Position is still negative. Once Position is set to zero or more, every later edit
 * throws. The version setters accept major 1 with minor 0 to 7, or major 2 with minor 0. Value and
 * ToString render the resulting comment line.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Pdf.Objects.IO
{
    /// <summary>
    /// Represents a structured information for PDF file header.
    /// </summary>
    internal sealed class PdfFileHeader
    {
        #region Private fields

        /// <summary>
        /// Literal header text; when non-null, Value returns it as is instead of building one from
        /// the version numbers.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string header;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string binaryCharacters;

        /// <summary>
        /// -1 marks an unset version; Value treats a non-positive major or a negative minor as no
        /// version at all.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int majorVersion = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int minorVersion = -1;

        /// <summary>
        /// -1 means the header is still editable; VerifyCanChange rejects edits as soon as this is
        /// zero or greater.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private long position = -1;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private long length = -1;

        #endregion

        #region Internal constructors

        internal PdfFileHeader()
        {

        }

        #endregion

        #region Public and internal properties

        public PdfVersion Version
        {
            internal get { return PdfVersionHelper.FromMajorMinor(this.MajorVersion, this.MinorVersion); }
            // Major is assigned before minor because the minor setter checks against the stored
            // major. Going from 2.0 to 1.5 first sets major 1, so minor 5 passes the 0–7 check;
            // the reverse order would reject 5 while major was still 2.
            set
            {
                int majorVersion;
                int minorVersion;
                PdfVersionHelper.ToMajorMinor(value, out majorVersion, out minorVersion);
                this.MajorVersion = majorVersion;
                this.MinorVersion = minorVersion;
            }
        }

        public int MajorVersion
        {
            get {  return this.majorVersion; }
            set
            {
                VerifyCanChange();

                // Only majors 1 and 2 are accepted; anything else throws and leaves the stored
                // major unchanged.
                if (value == 1 || value == 2)
                {
                    this.majorVersion = value;
                }
                else
                {
                    throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(1, 2));
                }
            }
        }

        public int MinorVersion
        {
            get { return minorVersion; }
            set
            {
                VerifyCanChange();

                // The allowed minor depends on the major already stored: 0 to 7 under major 1,
                // only 0 under major 2. While the major is still -1 no case matches, so the value
                // is not stored and no exception is raised.
                switch (this.MajorVersion)
                {
                    case 1:
                        if (value >= 0 && value <= 7)
                        {
                            this.minorVersion = value;
                        }
                        else
                        {
                            throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, 7));
                        }
                        break;
                    case 2:
                        if (value == 0)
                        {
                            this.minorVersion = value;
                        }
                        else
                        {
                            throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentMustBeValue(0));
                        }
                        break;
                }
            }
        }

        /// <summary>
        /// Chooses, in order, the literal header, then text built from both version numbers, then
        /// an empty string when neither is available.
        /// </summary>
        public string Value
        {
            get
            {
                if (this.header != null)
                {
                    return header;
                }
                else if (this.majorVersion > 0 && this.minorVersion >= 0)
                {
                    // For major 1 and minor 4 this yields PDF-1.4; the invariant format info keeps
                    // the digits independent of the current culture.
                    return string.Format(NumberFormatInfo.InvariantInfo, "PDF-{0}.{1}", this.majorVersion, this.minorVersion);
                }
                else
                {
                    return string.Empty;
                }
            }

            // Only code inside the assembly can supply a literal header, and only while the header
            // is still editable.
            internal set
            {
                VerifyCanChange();

                this.header = value;
            }
        }

        public string BinaryCharacters
        {
            // A null field falls back to the built-in default marker, so this getter never returns
            // null.
            get { return this.binaryCharacters ?? PdfFileHeader.defaultBinaryCharacters; }
            set
            {
                VerifyCanChange();

                // Null or empty skips validation. Any other value needs at least four characters,
                // each with a code from 128 to 255; otherwise it throws and nothing is stored.
                if (!string.IsNullOrEmpty(value))
                {
                    if (value.Length < 4)
                    {
                        throw new ArgumentException(Messages.ArgumentLengthLessThan(4), nameof(value));
                    }

                    for (var i = 0; i < value.Length; i++)
                    {
                        if (value[i] < 128 || value[i] > 255)
                            throw new ArgumentException(Messages.ArgumentCharacterOutOfRange(128, 255), nameof(value));
                    }
                }

                this.binaryCharacters = value;
            }
        }

        public long Position
        {
            get { return this.position; }
            internal set
            {
                this.position = value;

                if (this.header != null)
                {
                    this.header = this.Value;
                }

                if (binaryCharacters != null)
                {
                    this.binaryCharacters = this.BinaryCharacters;
                }
            }
        }

        public long Length
        {
            set { this.length = value; }
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Prefixes the comment marker, so version 1.7 with no literal header renders as %PDF-1.7.
        /// </summary>
        public override string ToString()
        {
            return '%' + this.Value;
        }

        #endregion

        #region Private and internal methods

        /// <summary>
        /// Guards every editing setter; the lock depends only on the position field, not on whether
        /// any value was set.
        /// </summary>
        private void VerifyCanChange()
        {
            if (this.position >= 0)
            {
                throw new InvalidOperationException("PDF file header has been read from a file or has been written to a file and cannot longer be changed.");
            }
        }

        /// <summary>
        /// Applies the same length and 128–255 rule as the BinaryCharacters setter, but reports the
        /// outcome as a bool instead of throwing, and returns false for null or empty input.
        /// </summary>
        internal static bool IsBinaryCharacters(string value)
        {
            if (!string.IsNullOrEmpty(value))
            {
                if (value.Length < 4)
                {
                    return false;
                }

                for (int i = 0; i < value.Length; i++)
                {
                    if (value[i] < 128 || value[i] > 255)
                    {
                        return false;
                    }
                }

                return true;
            }
            else
            {
                return false;
            }
        }

        #endregion

        #region Private fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string defaultBinaryCharacters = new string(new[] { (char)184, (char)154, (char)146, (char)157 });

        #endregion
    }
}
