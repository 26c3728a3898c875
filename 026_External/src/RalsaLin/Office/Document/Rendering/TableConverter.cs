/*
 * Static helpers that map a source Table into the external rendering DOM's Table. The public
 * Convert takes the table and a DocumentConverter. A private overload takes a default
 * ParagraphFormat, a callback that turns a cell's BlockCollection into DocumentElements for a
 * given parent DocumentObject, and PaginatorOptions. The remaining members work on the external
 * table's cells, rows and columns (merging, empty-cell lookup, borders, row format) or convert
 * single format values such as widths, row heights, text direction and cell, row and table
 * formats. The class is static and has no fields, so it keeps no state between calls.
 */
using System;

using RalsaLin.Office.Document.Tables;
using ExDom = RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel;
using TablesEx = RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel.Tables;

namespace RalsaLin.Office.Document.Rendering
{
    internal static class TableConverter
    {
        /// <summary>
        /// Public entry point; the DocumentConverter argument is the only route to converter state,
        /// since the class itself has no fields.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static ExDom.Tables.Table Convert(Table table, DocumentConverter documentConverter)
		{
			return null;
		}

        /// <summary>
        /// Takes the source DocumentModel along with the DocumentConverter and returns an external
        /// ParagraphFormat, the same type that the private Convert overload takes as its default
        /// paragraph format.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static ExDom.ParagraphFormat GetTableDefaultParagraphFormat(DocumentModel document, DocumentConverter documentConverter)
		{
			return null;
		}

        /// <summary>
        /// cellContentConverter receives the external parent object and a cell's BlockCollection
        /// and returns the DocumentElements to place there.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static ExDom.Tables.Table Convert(
			Table table, 
			ExDom.ParagraphFormat defaultParagraphFormat,
			External.Func<ExDom.DocumentObject, BlockCollection, ExDom.DocumentElements> cellContentConverter, 
			PaginatorOptions options)
		{
			return null;
		}

        /// <summary>
        /// Row and column are int positions in the external table at which the lookup is made.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static TablesEx.Cell GetNextEmptyCell(TablesEx.Table table, int row, int column)	
		{
			return null;
		}

        /// <summary>
        /// Takes a cell and a requested merge-right count and returns an int; as written it returns
        /// 0 for any input.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static int CoerceMergeRight(TablesEx.Cell cell, int mergeRight)
		{
			return 0;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void SetMerge(TablesEx.Cell cell, int mergeRight, int mergeDown)
		{
		}

        /// <summary>
        /// Returns true for every cell passed in.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static bool IsCellEmpty(TablesEx.Cell cell)	
		{
			return true;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void DeleteEmptyColumns(TablesEx.Table table)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void SetEmptyCellsBorders(TablesEx.Table table)
		{
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void AdjustRowFormat(TablesEx.Row row)
		{
		}

        /// <summary>
        /// Both content predicates take a CellContent and return true for any input.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static bool IsCellContentPageBreakBefore(TablesEx.CellContent content)
		{
			return true;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static bool IsCellContentKeepWithNext(TablesEx.CellContent content)
		{
			return true;
		}

        /// <summary>
        /// Returns null for any collection, empty or not.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static ExDom.Paragraph GetFirstElementAsParagraph(ExDom.DocumentElements elements)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static TablesEx.TableFormat ConvertTableFormat(TableFormat tableFormat)
		{
			return null;
		}

        /// <summary>
        /// Qualified as Tables.TableOverrideFormat because TablesEx also defines a
        /// TableOverrideFormat, and this parameter must be the source model type.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static TablesEx.TableOverrideFormat ConvertTableOverrideFormat(Tables.TableOverrideFormat tableOverrideFormat)
		{
			return null;
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static TablesEx.CellFormat ConvertCellFormat(TableCellFormat cellFormat)
		{
			return null;
		}

        /// <summary>
        /// The isTableParentSection flag is passed alongside the row format it applies to.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static TablesEx.RowFormat ConvertRowFormat(TableRowFormat rowFormat, bool isTableParentSection)
		{
			return null;
		}

        /// <summary>
        /// default gives a struct with every field zeroed, and an enum value of 0 whether or not 0
        /// names a member; the converters from here down return such values.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static TablesEx.RowHeight ConvertRowHeight(TableRowHeight rowHeight)
		{
			return default(TablesEx.RowHeight);
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static TablesEx.RowHeightRule ConvertRowHeightRule(TableRowHeightRule rowHeightRule)
		{
			return default(TablesEx.RowHeightRule);
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static ExDom.Width ConvertWidth(TableWidth width)	
		{
			return default(ExDom.Width);
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static ExDom.WidthUnit ConvertWidthUnit(Tables.TableWidthUnit unit)
		{
			return default(ExDom.WidthUnit);
		}

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static ExDom.TextDirection ConvertTextDirection(TableCellTextDirection textDirection)
		{
			return default(ExDom.TextDirection);
		}
    }
}
