/*
 * Base for tables carried as opaque bytes. Read keeps an in-memory copy when the table is no
 * longer than MaxMemoryDataLength (9452 bytes unless overridden). Otherwise it keeps a reference
 * to the table's range in the font file. Write replays whichever was kept, and subsetting returns
 * a shallow clone.
 */
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    internal abstract class ReadOnlyTable : TrueTypeOpenFontTable
    {
        TrueTypeOpenFontTableData data;

        protected virtual uint MaxMemoryDataLength { get { return 9452U; } }
        internal sealed override uint MaxReadLength { get { return MaxMemoryDataLength; } }

        internal sealed override void Read(TrueTypeOpenReader reader, uint length)
        {
            // Only the head and bhed tags pass true as the third argument of the in-memory copy.
            data = length <= MaxMemoryDataLength ?
                TrueTypeOpenFontMemoryTableData.Create(reader, length, TableTag == 0x68656164/*head*/ || TableTag == 0x62686564/*bhed*/) :
                (TrueTypeOpenFontTableData)TrueTypeOpenFontFileTableData.Create(Font.File, TableTag);
        }

        internal sealed override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            return data.Write(writer, out checkSum);
        }

        internal sealed override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs)
        {
            return MemberwiseClone();
        }

        internal sealed override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs) { }
    }
}
