/*
 * Copies a table straight from a font stream using its directory record, and throws if asked to
 * read or subset.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;
using System.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
	internal class WriteOnlyTable : TrueTypeOpenFontTable
	{
		protected readonly TableRecord tableRecord;
		protected readonly Stream fontStream;

		public WriteOnlyTable(TableRecord tableRecord, Stream fontStream)
		{
			this.tableRecord = tableRecord;
			this.fontStream = fontStream;
		}

		public sealed override uint TableTag => tableRecord.tableTag;

		internal sealed override void Read(TrueTypeOpenReader reader, uint length) => throw new NotSupportedException();

		internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			int len = TrueTypeOpenConvert.ToInt32(tableRecord.length);
			// For example, a length of 13 becomes 16, while a multiple of 4 stays as it is.
			len = (len + 3) & ~3; // Round up for 4-byte align
			writer.Length = (uint)len;
			checkSum = tableRecord.checkSum;
			// The padded copy takes the bytes that follow the table in the stream. The returned
			// length and the checksum are the record's unpadded values.
			fontStream.Position = tableRecord.offset;
			writer.Write(fontStream, len);
			return tableRecord.length;
		}

		internal sealed override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs) => throw new NotSupportedException();
	}
}
