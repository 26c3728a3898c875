/*
 * Copies a table verbatim from a source font stream, using a directory record supplied up front.
 * The table can only be written; Read and Subset throw.
 */
using System;
using System.IO;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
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

        public sealed override uint TableTag { get { return tableRecord.tableTag; } }

        internal sealed override void Read(TrueTypeOpenReader reader, uint length) { throw new NotSupportedException(); }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // Rounds the length up to a multiple of four, e.g. 13 becomes 16, and copies that many
            // bytes. The return value and the reported checksum still describe the unpadded
            // record.
            int length = (TrueTypeOpenConvert.ToInt32(tableRecord.length) + 3) & ~3;
            writer.Length = (uint)length;
            checkSum = tableRecord.checkSum;
            // Moves the position of the shared fontStream, so nothing else may use that stream
            // during the copy.
            fontStream.Position = tableRecord.offset;
            writer.Write(fontStream, length);
            return tableRecord.length;
        }

        internal sealed override void Subset(TrueTypeOpenFontTable table, System.Collections.Generic.ICollection<ushort> glyphs)
        {
            throw new NotSupportedException();
        }
    }
}
