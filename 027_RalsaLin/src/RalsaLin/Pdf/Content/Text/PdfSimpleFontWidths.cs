/*
 * Holds glyph widths for single-byte codes in one of two layouts. When built from firstChar,
 * lastChar and a compact array, values[0] belongs to firstChar and codes outside the range read as
 * NaN. When built empty and filled through Add, values is a full 256-entry array indexed by the
 * code itself, and firstChar and lastChar widen to cover every added code. Count being zero or not
 * tells the indexer which layout is in use.
 */
namespace RalsaLin.Pdf.Content.Text
{
    using System;
    using System.Diagnostics;
    using RalsaLin.Pdf.Objects;

    internal sealed class PdfSimpleFontWidths
    {
        private readonly double[] values;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private byte firstChar;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private byte lastChar;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private byte count;

        public byte FirstChar => this.firstChar;

        public byte LastChar => this.lastChar;

        /// <param name="value">Byte in the range [0, 255]</param>
        public double this[byte value]
        {
            get
            {
                // With firstChar 32 and lastChar 126, code 32 reads values[0], code 126 reads
                // values[94] and code 31 gives NaN. In the Add layout, codes never added read as
                // 0.
                if (count == 0)
                {
                    if (value < firstChar || value > lastChar)
                        return Double.NaN;
                    else
                        return values[value - firstChar];
                }
                else
                    return values[value];
            }
        }

        internal byte Count => this.count;

        public PdfSimpleFontWidths(byte firstChar, byte lastChar, double[] values)
        {
            this.firstChar = firstChar;
            this.lastChar = lastChar;
            this.values = values;
        }

        internal PdfSimpleFontWidths()
        {
            // The bounds start inverted, first 255 and last 0, so the first Add sets both to its
            // code.
            this.firstChar = byte.MaxValue;
            this.lastChar = byte.MinValue;
            this.values = new double[256];
        }

        internal void Add(byte code, double width)
        {
            if (code < this.firstChar) this.firstChar = code;
            if (code > this.lastChar) this.lastChar = code;
            this.values[(int)code] = width;
            // Counts calls, not distinct codes: adding the same code twice overwrites the width
            // but increments the count twice.
            this.count++;
        }
    }
}
