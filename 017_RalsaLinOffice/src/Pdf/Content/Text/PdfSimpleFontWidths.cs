/*
 * Holds the widths of a simple font's byte codes in one of two layouts, told apart by count.
 */
using System;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfSimpleFontWidths
    {
        private readonly double[] values;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private byte firstChar;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private byte lastChar;

        /// <summary>
        /// Zero in the compact layout from the three-argument constructor; Add raises it in the
        /// full 256-entry layout filled code by code.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private byte count;

        public byte FirstChar
        {
            get { return this.firstChar; }
        }

        public byte LastChar
        {
            get { return this.lastChar; }
        }

        internal byte Count
        {
            get { return this.count; }
        }

        public PdfSimpleFontWidths(byte firstChar, byte lastChar, double[] values)
        {
            this.firstChar = firstChar;
            this.lastChar = lastChar;
            this.values = values;
        }

        internal PdfSimpleFontWidths()
        {
            // The bounds start inverted so that the first Add sets both.
            this.firstChar = Byte.MaxValue;
            this.lastChar = Byte.MinValue;
            this.values = new double[256];
        }

        public double this[byte value]
        {
            get
            {
                // In the compact layout, values starts at FirstChar, so with FirstChar 32 code 33
                // reads values[1], and codes outside the range give NaN. In the full layout,
                // values is indexed by the code itself, and a code never added reads 0.
                if (this.count == 0)
                {
                    if (value < this.firstChar || value > this.lastChar)
                    {
                        return Double.NaN;
                    }
                    return this.values[value - this.firstChar];
                }
                return this.values[value];
            }
        }

        internal void Add(byte code, double width)
        {
            if (code < this.firstChar)
            {
                this.firstChar = code;
            }
            if (code > this.lastChar)
            {
                this.lastChar = code;
            }
            this.values[code] = width;
            this.count++;
        }
    }
}
