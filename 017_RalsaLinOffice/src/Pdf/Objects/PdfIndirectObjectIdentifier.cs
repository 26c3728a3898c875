/*
 * Identifies an indirect object by its object and generation numbers. Two identifiers are equal
 * only when both numbers match, and Undefined is the pair 0 0.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Objects
{
    internal struct PdfIndirectObjectIdentifier : IEquatable<PdfIndirectObjectIdentifier>
    {
        #region Static fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly PdfIndirectObjectIdentifier Undefined = new PdfIndirectObjectIdentifier(0, 0);

        #endregion

        #region Construction

        internal PdfIndirectObjectIdentifier(int objectNumber, int generationNumber)
        {
            ObjectNumber = objectNumber;
            GenerationNumber = generationNumber;
        }

        #endregion

        #region Object number

        public int ObjectNumber { get; }

        #endregion

        #region Generation number

        public int GenerationNumber { get; }

        #endregion

        #region General methods

        public bool Equals(PdfIndirectObjectIdentifier other)
        {
            return ObjectNumber == other.ObjectNumber && GenerationNumber == other.GenerationNumber;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is PdfIndirectObjectIdentifier other))
                return false;
            return Equals(other);
        }

        public override int GetHashCode()
        {
            // Generation bits are shifted as far left as their size allows without reaching the
            // sign bit: 255 << 23, 4095 << 19 and 65535 << 15 all stay below 2^31. Example: object
            // 5, generation 1 gives 5 | 8388608 = 8388613. Large object numbers can overlap the
            // shifted bits, which only causes collisions that Equals resolves.
            int result = ObjectNumber;
            if (GenerationNumber <= 255)
                result |= GenerationNumber << 23;
            else if (GenerationNumber <= 4095)
                result |= GenerationNumber << 19;
            else
                result |= GenerationNumber << 15;
            return result;
        }

        public override string ToString()
        {
            // Formats the pair in PDF reference order: object number, generation number, then R.
            return Messages.Format("{0} {1} R", new object[] { ObjectNumber, GenerationNumber });
        }

        #endregion

        #region Operators

        public static bool operator ==(PdfIndirectObjectIdentifier first, PdfIndirectObjectIdentifier second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfIndirectObjectIdentifier first, PdfIndirectObjectIdentifier second)
        {
            return !(first == second);
        }

        #endregion
    }
}
