/*
 * Builds the table directory of a single sfnt font. Read takes the offset table and reads
 * numTables table records. It moves any DSIG record out of the list into its own field and passes
 * the rest to the constructor. The constructor makes sure TableRecords ends up ascending by tag,
 * which the binary search in TrueTypeOpenFontFileTableData depends on.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Collections;
using RalsaLin.Office.Drawing.Text.Fonts.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO
{
    internal sealed class TrueTypeOpenFontFile : TypedFontFile
    {
        internal readonly OffsetTable OffsetTable;
        internal readonly TableRecord[] TableRecords;
        internal readonly TableRecord DsigTableRecord;
        internal readonly IDictionary<uint, TrueTypeOpenFontTable> Tables;

        TrueTypeOpenFontFile(FontFile file, OffsetTable offsetTable, TableRecord[] tableRecords, TableRecord dsigTableRecord, IDictionary<uint, TrueTypeOpenFontTable> tables) :
            base(file)
        {
            // Any adjacent pair whose tags are equal or descending counts as unordered and sends
            // the array through OrderByAndDistinct. An empty or one-element array is left as it
            // is.
            bool ordered = true;
            if (tableRecords.Length > 0)
            {
                for (int i = 1; i < tableRecords.Length; i++)
                {
                    if (tableRecords[i - 1].tableTag >= tableRecords[i].tableTag)
                    {
                        ordered = false;
                        break;
                    }
                }
            }
            if (!ordered) tableRecords = tableRecords.OrderByAndDistinct();
            this.OffsetTable = offsetTable;
            this.TableRecords = tableRecords;
            this.DsigTableRecord = dsigTableRecord;
            this.Tables = tables;
        }

        internal static TrueTypeOpenFontFile Read(FontFile file, uint sfntVersion, ushort numTables, TrueTypeOpenReader reader)
        {
            var offsetTable = OffsetTable.Read(sfntVersion, numTables, reader);
            int indexOfDsigTable = -1;
            const uint DsigTag = 0x44534947U/*DSIG*/;
            var tableRecords = new TableRecord[numTables];
            for (int i = 0; i < tableRecords.Length; i++)
            {
                var tableRecord = TableRecord.Read(reader);
                // If several records carry the DSIG tag, only the last index is kept.
                if (tableRecord.tableTag == DsigTag) indexOfDsigTable = i;
                tableRecords[i] = tableRecord;
            }
            TableRecord dsigTableRecord = new TableRecord();
            if (indexOfDsigTable >= 0)
            {
                dsigTableRecord = tableRecords[indexOfDsigTable];
                // Shifts the later records left over the DSIG slot and drops the final element.
                // For example, [A, DSIG, B] becomes [A, B], with DSIG held separately. Without
                // DSIG the array is untouched and dsigTableRecord keeps its default value.
                for (int i = indexOfDsigTable + 1; i < tableRecords.Length; i++) tableRecords[i - 1] = tableRecords[i];
                Array.Resize(ref tableRecords, tableRecords.Length - 1);
            }
            // When the passed file is a TrueTypeOpenCollectionFontFile, its table dictionary is
            // shared; otherwise a fresh one is created.
            return new TrueTypeOpenFontFile(file, offsetTable, tableRecords, dsigTableRecord, ((object)file as TrueTypeOpenCollectionFontFile)?.Tables ?? new Dictionary<uint, TrueTypeOpenFontTable>());
        }
    }
}
