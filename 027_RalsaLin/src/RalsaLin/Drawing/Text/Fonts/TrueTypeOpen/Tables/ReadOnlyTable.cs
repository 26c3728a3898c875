/*
 * Keeps a table's bytes opaque. Read stores them either in memory or as a reference into the font
 * file, Write copies them out unchanged, and subsetting only copies the object.
 */
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal abstract class ReadOnlyTable : TrueTypeOpenFontTable
	{
		private TrueTypeOpenFontTableData data;

		/// <summary>
		/// Subclasses may change this threshold, and it is also reported as MaxReadLength.
		/// </summary>
		protected virtual uint MaxMemoryDataLength => 9452;

		internal sealed override uint MaxReadLength => MaxMemoryDataLength;

		/// <summary>
		/// Tables longer than the threshold are not copied here; their bytes are read again from
		/// the file at write time. The flag passed to the in-memory copy is true only for the head
		/// and bhed tags.
		/// </summary>
		internal sealed override void Read(TrueTypeOpenReader reader, uint length) =>
 data = length > MaxMemoryDataLength
				? TrueTypeOpenFontFileTableData.Create(Font.File, TableTag)
				: (TrueTypeOpenFontTableData)
					TrueTypeOpenFontMemoryTableData.Create(reader, length,
				TableTag == 0x68656164u /* 'head' */ || TableTag == 0x62686564u /* 'bhed' */);

		internal sealed override uint Write(TrueTypeOpenWriter writer, out uint? checkSum) => data.Write(writer, out checkSum);

		internal sealed override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs) => MemberwiseClone();

		internal sealed override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
		{
		}
	}
}
