namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO
{
	internal readonly struct OffsetTable
	{
		internal readonly uint sfntVersion;
		internal readonly ushort numTables;
		internal readonly ushort searchRange;
		internal readonly ushort entrySelector;
		internal readonly ushort rangeShift;

		private OffsetTable(uint sfntVersion, ushort numTables, ushort searchRange, ushort entrySelector, ushort rangeShift)
		{
			this.sfntVersion = sfntVersion;
			this.numTables = numTables;
			this.searchRange = searchRange;
			this.entrySelector = entrySelector;
			this.rangeShift = rangeShift;
		}

		/// <summary>
		/// The table of a font being written: the search fields follow from the number of tables.
		/// </summary>
		internal OffsetTable(FontFileTag sfntVersion, ushort numTables)
			: this((uint)sfntVersion, numTables, CalculateSearchRange(numTables, out ushort searchRange, out ushort entrySelector), entrySelector, (ushort)(numTables * 16 - searchRange))
		{
		}

		internal static OffsetTable Read(uint sfntVersion, ushort numTables, TrueTypeOpenReader reader) =>
 new OffsetTable(sfntVersion, numTables, reader.ReadUInt16(), reader.ReadUInt16(), reader.ReadUInt16());

		internal void Write(TrueTypeOpenWriter writer)
		{
			writer.WriteUInt32(sfntVersion);
			writer.WriteUInt16(numTables);
			writer.WriteUInt16(searchRange);
			writer.WriteUInt16(entrySelector);
			writer.WriteUInt16(rangeShift);
		}

		public override string ToString() => string.Format(null, "sfntVersion = {0}, numTables = {1}, searchRange = {2}, entrySelector = {3}, rangeShift = {4}", (FontFileTag)sfntVersion, numTables, searchRange, entrySelector, rangeShift);

		// Computes the `searchRange` and `entrySelector` fields of the OpenType Font File Offset Table
		private static ushort CalculateSearchRange(ushort numTables, out ushort searchRange, out ushort entrySelector)
		{
			for (int i = 16; i >= 0; i--)
			{
				int pw2 = 1 << i;
				if (pw2 <= numTables)
				{
					// searchRange = (largest power of 2 <= numTables) * 16
					searchRange = (ushort)(pw2 << 4);
					// entrySelector = log2(largest power of 2 <= numTables)
					entrySelector = (ushort)i;
					return searchRange;
				}
			}
			searchRange = 0;
			entrySelector = 0;
			return searchRange;
		}
	}
}
