/*
 * Parses the table directory of a single font. Read takes the offset table's search fields, then
 * one record per table, and pulls any DSIG record out into its own field before handing the rest
 * to the constructor. The constructor reorders the records by tag when they are not already
 * strictly ascending, which the binary search by tag in the table data class depends on. Parsed
 * tables are kept in a tag-keyed dictionary.
 */
using System;
using RalsaLin.Collections;
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.IO;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO
{
	internal sealed class TrueTypeOpenFontFile : TypedFontFile
	{
		internal readonly OffsetTable OffsetTable;
		internal readonly TableRecord[] TableRecords;
		internal readonly TableRecord DsigTableRecord;
		internal readonly IDictionary<uint, TrueTypeOpenFontTable> Tables;

		private TrueTypeOpenFontFile(FontFile file, OffsetTable offsetTable, TableRecord[] tableRecords, TableRecord dsigTableRecord, IDictionary<uint, TrueTypeOpenFontTable> tables)
 : base(file)
		{
			// Follow the recommendation at https://docs.microsoft.com/en-us/typography/opentype/spec/otff to sort table directory
			bool sorted = true;
			// Strictly ascending order is required, so an equal neighbouring tag counts as
			// unsorted and duplicates also go through the reordering. Zero or one record is
			// treated as already sorted.
			if (tableRecords.Length > 0)
			{
				for (int i = 1; i < tableRecords.Length; i++)
				{
					if (tableRecords[i - 1].tableTag >= tableRecords[i].tableTag)
					{
						sorted = false;
						break;
					}
				}
			}
			// Remove duplicated tables
			if (!sorted)
			{
				tableRecords = tableRecords.OrderByAndDistinct();
			}

			OffsetTable = offsetTable;
			TableRecords = tableRecords;
			DsigTableRecord = dsigTableRecord;
			Tables = tables;
		}

		internal static TrueTypeOpenFontFile Read(FontFile file, uint sfntVersion, ushort numTables, TrueTypeOpenReader reader)
		{
			OffsetTable offsetTable = IO.OffsetTable.Read(sfntVersion, numTables, reader);
			int indexOfDsig = -1;
			// The tag packs four ASCII letters big-endian, with the first letter in the top byte.
			const uint TagDSIG = (uint)'D' << 24 | (uint)'S' << 16 | (uint)'I' << 8 | 'G';
			TableRecord[] tableRecords = new TableRecord[numTables];
			for (int i = 0; i < tableRecords.Length; i++)
			{
				TableRecord tableRecord = TableRecord.Read(reader);
				// If several records carry this tag, only the last one's index is kept.
				if (tableRecord.tableTag == TagDSIG)
					indexOfDsig = i;
				tableRecords[i] = tableRecord;
			}
			TableRecord dsigTableRecord = default;
			// Removes that record by shifting later entries down one slot and trimming the array.
			// With no such record, the field stays default.
			if (indexOfDsig >= 0)
			{
				dsigTableRecord = tableRecords[indexOfDsig];
				for (int i = indexOfDsig + 1; i < tableRecords.Length; i++)
					tableRecords[i - 1] = tableRecords[i];
				Array.Resize(ref tableRecords, tableRecords.Length - 1);
			}
			// A collection file passes its own dictionary, so its fonts share one table store; a
			// standalone file gets a fresh one.
			return new TrueTypeOpenFontFile(file, offsetTable, tableRecords, dsigTableRecord, (object)file is TrueTypeOpenCollectionFontFile collection ? collection.Tables : new Dictionary<uint, TrueTypeOpenFontTable>());
		}
	}
}
