/*
 * Writes glyph data laid out by a new offsets array. It seeks the shared source stream to this
 * table's recorded offset and then lets glyfTable.Write copy each glyph's bytes from there.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System;
    using System.IO;

    using TrueTypeOpen.IO;

    internal sealed class glyfWriteOnlyTable : WriteOnlyTable
    {
        private readonly glyfTable glyf;

        private readonly Array offsets;

        public glyfWriteOnlyTable(
            glyfTable glyf,
            Array offsets,
            TableRecord tableRecord,
            Stream fontStream)
            : base(tableRecord, fontStream)
        {
            this.glyf = glyf;
            this.offsets = offsets;
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // glyfTable.Write treats the stream position as the table start, so the seek must come
            // first.
            this.fontStream.Position = this.tableRecord.offset;
            return this.glyf.Write(this.offsets, this.fontStream, writer, out checkSum);
        }
    }
}
