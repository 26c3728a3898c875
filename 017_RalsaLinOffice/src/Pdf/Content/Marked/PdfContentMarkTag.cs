/*
 * Holds a marked-content tag as a PDF name, built from a role, a string or a name. A
 * default-constructed tag has no name and reads as Span, and equality and hashing use that
 * resolved name. So default(PdfContentMarkTag) equals a tag built from PdfContentMarkTagRole.Span.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Marked
{
    /// <summary>
    /// Represents marked-content tag in <see cref="PdfContent"/>.
    /// </summary>
    internal struct PdfContentMarkTag
        : IEquatable<PdfContentMarkTag>
    {
        internal PdfContentMarkTag(PdfName value)
        {
            this.value = value;
        }

        public PdfContentMarkTag(PdfContentMarkTagRole value)
            : this(PdfEnum.GetName(value))
        { }

        public PdfContentMarkTag(string value)
            : this(PdfName.Create(value))
        { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfName value;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName Value
        {
            get
            {
                // The name is null only for a default instance, which then behaves as a Span tag
                // everywhere.
                return value ?? PdfEnum.GetName(PdfContentMarkTagRole.Span);
            }
        }

        public PdfContentMarkTagRole Role
        {
            get
            {
                // A name that GetEnum does not map to a role, such as a custom tag string, reads
                // as role 0.
                return PdfEnum.GetEnum<PdfContentMarkTagRole>(Value) ?? 0;
            }
        }

        public override string ToString()
        {
            return Value.ToString();
        }

        /// <summary>
        /// Compares resolved names, so a default tag and an explicit Span tag are equal and hash
        /// alike.
        /// </summary>
        public bool Equals(PdfContentMarkTag other)
        {
            return Value.Equals(other.Value);
        }

        public override bool Equals(object obj)
        {
            if (!(obj is PdfContentMarkTag))
                return false;

            return Equals((PdfContentMarkTag)obj);
        }

        public override int GetHashCode()
        {
            return Value.GetHashCode();
        }

        public static bool operator ==(PdfContentMarkTag first, PdfContentMarkTag second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfContentMarkTag first, PdfContentMarkTag second)
        {
            return !(first == second);
        }
    }
}
