/*
 * Read-only lookup of per-CID vertical metrics built from a W2 array. A CID without an entry
 * yields null, or NaN from GetHeight, so callers can fall back to defaults.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Pdf.Content.Text
{
	internal sealed class PdfCIDFontHeights
	{
		private readonly IDictionary<int, PdfCIDFontHeight> dictionary;

		public PdfCIDFontHeights(IDictionary<int, PdfCIDFontHeight> dictionary)
		{
			this.dictionary = dictionary;
		}

		public PdfCIDFontHeight? this[int cid]
		{
			get
			{
				return dictionary.TryGetValue(cid, out var height) ? height : default(PdfCIDFontHeight?);
			}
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
