/*
 * Holds one entry of a font's table directory: a four-byte tag, a checksum, an offset and a
 * length, read and written in that order. Records compare by tag alone, so two records with the
 * same tag compare equal. Comparing against a bare tag value uses the same order, which lets a
 * tag-sorted record array be binary searched by tag.
 */
using System;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO
{
	internal readonly struct TableRecord : IComparable<TableRecord>, IComparable<uint>
	{
		internal readonly uint tableTag;
		internal readonly uint checkSum;
		internal readonly uint offset;
		internal readonly uint length;

		internal TableRecord(uint tableTag, uint checkSum, uint offset, uint length)
		{
			this.tableTag = tableTag;
			this.checkSum = checkSum;
			this.offset = offset;
			this.length = length;
		}

		internal static TableRecord Read(TrueTypeOpenReader reader) =>
 new TableRecord(reader.ReadTag(), reader.ReadUInt32(), reader.ReadOffset32(), reader.ReadUInt32());

		internal void Write(TrueTypeOpenWriter writer)
		{
			writer.WriteTag(tableTag);
			writer.WriteUInt32(checkSum);
			writer.WriteOffset32(offset);
			writer.WriteUInt32(length);
		}

		public override string ToString() => string.Format(null, "tableTag = '{0}', checkSum = {1}, offset = {2}, length = {3}", TrueTypeOpenConvert.ToTagString(tableTag), checkSum, offset, length);

		public int CompareTo(TableRecord other)
		{
			if (tableTag < other.tableTag)
			{
				return -1;
			}
			if (tableTag > other.tableTag)
			{
				return 1;
			}
			return 0;
		}

		/// <summary>
		/// Uses the same ordering as the record-to-record comparison, so a raw tag can be looked up
		/// in an array sorted by that comparison.
		/// </summary>
		public int CompareTo(uint other)
		{
			if (tableTag < other)
			{
				return -1;
			}
			if (tableTag > other)
			{
				return 1;
			}
			return 0;
		}
	}
}
