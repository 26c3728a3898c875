/*
 * Looks up per-CID vertical metrics parsed from W2. For an absent CID, the indexer gives null,
 * GetHeight gives NaN and GetOriginOffset gives null, which lets callers fall back to defaults.
 * The given dictionary is kept as is, not copied.
 */
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfCIDFontHeights
    {
        private readonly IDictionary<int, PdfCIDFontHeight> dictionary;

        public PdfCIDFontHeight? this[int cid]
        {
            get
            {
                if (!dictionary.TryGetValue(cid, out PdfCIDFontHeight value))
                {
                    return null;
                }

                return value;
            }
        }

        public PdfCIDFontHeights(IDictionary<int, PdfCIDFontHeight> dictionary)
        {
            this.dictionary = dictionary;
        }

        public double GetHeight(int cid)
        {
            return this[cid]?.Height ?? double.NaN;
        }

        public PdfPoint? GetOriginOffset(int cid)
        {
            return this[cid]?.OriginOffset;
        }
    }
}
