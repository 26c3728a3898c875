/*
 * Immutable object-number and generation-number pair with value equality; Undefined is 0 0, and
 * ToString gives the reference form used in PDF syntax.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Objects
{
    internal struct PdfIndirectObjectIdentifier : IEquatable<PdfIndirectObjectIdentifier>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly PdfIndirectObjectIdentifier Undefined = new PdfIndirectObjectIdentifier(0, 0);

        public int ObjectNumber
        {
            get;
        }

        public int GenerationNumber
        {
            get;
        }

        internal PdfIndirectObjectIdentifier(int objectNumber, int generationNumber)
        {
            this.ObjectNumber = objectNumber;
            this.GenerationNumber = generationNumber;
        }

        public bool Equals(PdfIndirectObjectIdentifier other)
        {
            return this.ObjectNumber == other.ObjectNumber && this.GenerationNumber == other.GenerationNumber;
        }

        public override bool Equals(object obj)
        {
            return obj is PdfIndirectObjectIdentifier && this.Equals((PdfIndirectObjectIdentifier)obj);
        }

        /// <summary>
        /// The generation is ORed into the high bits, with a smaller shift for larger generations
        /// so more of it stays inside 32 bits. Example: object 12, generation 1 gives 12 |
        /// 1&lt;&lt;23 = 8388620. Overlapping bits only cause collisions, since Equals compares
        /// both fields.
        /// </summary>
        public override int GetHashCode()
        {
            int hashCode = this.ObjectNumber;

            if (this.GenerationNumber <= 0xff)
            {
                hashCode |= this.GenerationNumber << 23;
            }
            else if (this.GenerationNumber <= 0xfff)
            {
                hashCode |= this.GenerationNumber << 19;
            }
            else
            {
                hashCode |= this.GenerationNumber << 15;
            }

            return hashCode;
        }

        public override string ToString()
        {
            // Example: object 12, generation 0 prints as "12 0 R".
            return Messages.Format("{0} {1} R", this.ObjectNumber, this.GenerationNumber);
        }

        public static bool operator ==(PdfIndirectObjectIdentifier first, PdfIndirectObjectIdentifier second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfIndirectObjectIdentifier first, PdfIndirectObjectIdentifier second)
        {
            return !(first == second);
        }
    }
}
