/*
 * Refers to a table's bytes inside the font file instead of holding them in memory. It records the
 * table's offset and length, optionally skipping a prefix the caller has already parsed. On Write
 * it copies that byte range straight from a newly opened stream into the writer.
 */
using System;
using System.IO;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing.Text.Fonts.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO
{
    internal class TrueTypeOpenFontFileTableData : TrueTypeOpenFontTableData
    {
        readonly FontFile file;
        readonly uint offset;
        readonly uint length;

        internal TrueTypeOpenFontFileTableData(TrueTypeOpenFontFile file, uint tableTag, uint readerOffset)
        {
            this.file = file.BaseFile;
            // Looks the tag up in the tag-sorted TableRecords. readerOffset moves the start
            // forward and shortens the length by the same amount. For example, offset 1000, length
            // 300 and readerOffset 32 give offset 1032 and length 268.
            TableRecord tableRecord = file.TableRecords[file.TableRecords.BinarySearch(tableTag, out int index) ? index : -1];
            this.offset = tableRecord.offset + readerOffset;
            this.length = tableRecord.length - readerOffset;
        }

        internal static TrueTypeOpenFontFileTableData Create(TrueTypeOpenFontFile file, uint tableTag) => new TrueTypeOpenFontFileTableData(file, tableTag, 0);

        /// <summary>
        /// Each call opens a new stream positioned at the table data, and the caller must dispose
        /// it, as Write does.
        /// </summary>
        internal Stream Open()
        {
            Stream stream = file.Open();
            stream.Position = offset;
            return stream;
        }

        internal sealed override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            writer.Length += length;
            using (var stream = Open()) writer.Write(stream, TrueTypeOpenConvert.ToInt32(length));
            checkSum = null;
            return length;
        }
    }
}
