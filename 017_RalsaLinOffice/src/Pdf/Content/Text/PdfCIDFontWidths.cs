/*
 * Maps CIDs to horizontal widths, filled from a parsed W array or through Add. It converts back to
 * PDF form as a single default width when every width matches, or as a W array otherwise.
 */
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
	internal sealed class PdfCIDFontWidths
	{
		private readonly Dictionary<int, double> dictionary;

		public PdfCIDFontWidths(Dictionary<int, double> dictionary)
		{
			this.dictionary = dictionary;
		}
		internal PdfCIDFontWidths()
			: this(new Dictionary<int, double>())
		{
		}

		internal int Count => dictionary.Count;

		public double this[int cid]
		{
			get => dictionary.TryGetValue(cid, out var width) ? width : double.NaN;
		}

		internal void Add(int cid, double width)
		{
			dictionary.Add(cid, width);
		}

		/// <summary>
		/// Returns null for an empty table or when any two widths differ; e.g. {3:500, 7:500} gives
		/// 500.
		/// </summary>
		internal double? ToDefaultWidth()
		{
			if(dictionary.Count > 0)
			{
				using(var en = dictionary.Values.GetEnumerator())
				{
					en.MoveNext();
					var width = en.Current;
					while(en.MoveNext())
					{
						if(en.Current != width)
						{
							return null;
						}
					}
					return width;
				}
			}
			return null;
		}

		internal PdfArray ToArray()
		{
			// Holds two items per CID, the integer CID and a one-element width array, e.g. 3
			// [500].
			var array = PdfArray.Create(dictionary.Count * 2);
			foreach(var kvp in dictionary)
			{
				var item = PdfArray.Create(1);
				item.Add(PdfNumber.Create(kvp.Value));
				array.Add(PdfInteger.Create(kvp.Key));
				array.Add(item);
			}
			return array;
		}
	}
}
