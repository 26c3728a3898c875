/*
 * Points at one table's bytes inside a font file without loading them. The constructor finds the
 * table's record by tag and stores an absolute offset and a remaining length. Open seeks a new
 * stream of the file to that offset, and Write copies those bytes straight into the writer.
 */
using RalsaLin.Collections;
using System.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO
{
	internal class TrueTypeOpenFontFileTableData : TrueTypeOpenFontTableData
	{
		private readonly RalsaLin.Drawing.Text.Fonts.IO.FontFile file;
		private readonly uint offset;
		private readonly uint length;

		internal TrueTypeOpenFontFileTableData(TrueTypeOpenFontFile file, uint tableTag, uint readerOffset)
		{
			this.file = file.File;
			// Binary search over the tag-sorted records. A missing tag yields index -1, and
			// indexing the array with it throws.
			TableRecord tableRecord = file.TableRecords[file.TableRecords.BinarySearch(tableTag, out int index) ? index : -1];
			// readerOffset skips bytes already parsed from the start of the table. For example,
			// offset 1000, length 300 and readerOffset 32 give an offset of 1032 and a length of
			// 268.
			offset = tableRecord.offset + readerOffset;
			length = tableRecord.length - readerOffset;
		}

		internal static TrueTypeOpenFontFileTableData Create(TrueTypeOpenFontFile file, uint tableTag) =>
 new TrueTypeOpenFontFileTableData(file, tableTag, 0);

		internal Stream Open()
		{
			Stream stream = file.Open();
			stream.Position = offset;
			return stream;
		}

		/// <summary>
		/// Grows the writer's length by the raw byte count before copying, and leaves the checksum
		/// null.
		/// </summary>
		internal sealed override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
		{
			writer.Length += length;
			using (Stream stream = Open())
			{
				writer.Write(stream, TrueTypeOpenConvert.ToInt32(length));
			}
			checkSum = default;
			return length;
		}
	}
}
