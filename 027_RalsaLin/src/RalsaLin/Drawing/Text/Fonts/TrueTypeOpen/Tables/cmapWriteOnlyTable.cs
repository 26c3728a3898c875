/*
 * Writes a cmap table into an output font. It positions the shared source font stream at this
 * table's recorded offset and then delegates to cmapTable.Write, passing the subtable filter
 * through unchanged.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    using System;
    using System.Collections.Generic;
    using System.IO;

    using TrueTypeOpen.IO;

    internal sealed class cmapWriteOnlyTable : WriteOnlyTable
    {
        private readonly cmapTable cmap;

        private readonly Action<List<cmapTable.SubtableKey>> subtableFilter;

        public cmapWriteOnlyTable(
            cmapTable cmap,
            Action<List<cmapTable.SubtableKey>> subtableFilter, 
            TableRecord tableRecord, 
            Stream fontStream)
            : base(tableRecord, fontStream)
        {
            this.cmap = cmap;
            this.subtableFilter = subtableFilter;
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            // The stream is shared, so the position is reset on every call; cmapTable.Write
            // expects it at the start of this table's data.
            this.fontStream.Position = this.tableRecord.offset;
            return this.cmap.Write(this.subtableFilter, this.fontStream, writer, out checkSum);
        }
    }
}
