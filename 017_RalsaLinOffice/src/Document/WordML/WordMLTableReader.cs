/*
 * Tracks cell merging while table rows are read cell by cell. A MergeState holds one cell's
 * vertical merge, horizontal merge and grid span. WordMLTableReadMergeContext keeps the current
 * grid column, the start cell of each open vertical merge per column, and the open horizontal
 * merge of the current row. For each cell the code expects IsContinuingMerge, then NextCell to
 * advance by the span, and NextRow at the end of each row. Continuing cells grow the start cell's
 * RowSpan or ColumnSpan and pass their outer borders to it.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.Collections;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.WordML.Conversion;

namespace RalsaLin.Office.Document.WordML
{
	internal struct MergeState
	{
		private readonly Merge vMerge;
		private readonly Merge hMerge;
		private readonly int gridSpan;

		public MergeState(Merge vMerge, Merge hMerge, int gridSpan)
		{
			this.vMerge = vMerge;
			this.hMerge = hMerge;
			// Stored minus one, so default(MergeState), with every field zero, still reports
			// GridSpan 1.
			this.gridSpan = gridSpan - 1;
		}

		public Merge VMerge
		{
			get { return vMerge; }
		}

		public Merge HMerge
		{
			get { return hMerge; }
		}

		public int GridSpan
		{
			get { return gridSpan + 1; }
		}
	}

	internal sealed class WordMLTableReadMergeContext
	{
		/// <summary>
		/// Keyed by grid column and left alone by NextRow, so vertical merges carry from row to
		/// row.
		/// </summary>
		private readonly IDictionary<int, TableCell> vMergeStarts = new Dictionary<int, TableCell>();
		private TableCell hMergeStart;
		private int columnIndex;

		/// <summary>
		/// getOrCreateTableCell is called only for a restart or for a cell that spans several grid
		/// columns. A cell marked as continuing both ways skips both blocks and only gets the final
		/// check.
		/// </summary>
		public bool IsContinuingMerge(MergeState mergeState, TableCellFormat cellFormat,
			Func<TableCell> getOrCreateTableCell)
		{
			// Handle vertical merge
			if (mergeState.HMerge != Merge.Continue)
			{
				switch (mergeState.VMerge)
				{
					case Merge.Continue:
					{
						TableCell startCell;
						if (vMergeStarts.TryGetValue(columnIndex, out startCell))
						{
							// Each continuing row adds one. For example, a restart followed by two
							// continue rows raises the start cell's RowSpan by 2.
							startCell.RowSpan++;
							if (cellFormat != null)
							{
								AdjustMergeCellBorders(startCell.CellFormat.Borders, cellFormat.Borders,
									SingleBorderType.Bottom, SingleBorderType.Left, SingleBorderType.Right);
							}
						}
						break;
					}
					case Merge.Restart:
						vMergeStarts[columnIndex] = getOrCreateTableCell();
						break;
					default:
						// Any merge value other than Continue or Restart closes the column's
						// vertical merge.
						vMergeStarts.Remove(columnIndex);
						break;
				}
			}

			// Handle horizontal merge
			if (mergeState.VMerge != Merge.Continue)
			{
				switch (mergeState.HMerge)
				{
					case Merge.Continue:
						if (hMergeStart != null)
						{
							hMergeStart.ColumnSpan++;
							if (cellFormat != null)
							{
								AdjustMergeCellBorders(hMergeStart.CellFormat.Borders, cellFormat.Borders,
									SingleBorderType.Right, SingleBorderType.Top, SingleBorderType.Bottom);
							}
						}
						break;
					case Merge.Restart:
						hMergeStart = getOrCreateTableCell();
						break;
					default:
						hMergeStart = null;
						break;
				}

				// Handle grid span
				if (mergeState.GridSpan > 1)
				{
					// A continued horizontal merge grows by the whole span. With GridSpan 3, the
					// ++ above adds 1 and this line adds 2, so 3 columns in total.
					if (mergeState.HMerge == Merge.Continue && hMergeStart != null)
					{
						hMergeStart.ColumnSpan += mergeState.GridSpan - 1;
						if (cellFormat != null)
						{
							AdjustMergeCellBorders(hMergeStart.CellFormat.Borders, cellFormat.Borders,
								SingleBorderType.Right, SingleBorderType.Top, SingleBorderType.Bottom);
						}
					}
					else
					{
						getOrCreateTableCell().ColumnSpan = mergeState.GridSpan;
					}
				}
			}

			// A Continue with no open start returns false, and the cell is kept as a separate
			// cell.
			return (mergeState.VMerge == Merge.Continue && vMergeStarts.ContainsKey(columnIndex))
				|| (mergeState.HMerge == Merge.Continue && hMergeStart != null);
		}

		public void NextCell(MergeState mergeState)
		{
			// Advances by the span, so the keys are grid columns. For example, a cell spanning 2
			// at column 0 moves the next cell to column 2.
			columnIndex += mergeState.GridSpan;
		}

		public void NextRow()
		{
			// Horizontal merges end at the row boundary; vertical starts stay open.
			hMergeStart = null;
			columnIndex = 0;
		}

		/// <summary>
		/// The continuing cell's far border (bottom when vertical, right when horizontal) is
		/// copied, because that cell now forms the merged cell's outer edge.
		/// </summary>
		private static void AdjustMergeCellBorders(MultipleBorders originBorders, MultipleBorders cellBorders,
			SingleBorderType opposite, SingleBorderType side1, SingleBorderType side2)
		{
			originBorders.SetBorder(opposite, cellBorders.GetBorder(opposite));
			AdjustMergeCellSideBorder(originBorders, cellBorders, side1);
			AdjustMergeCellSideBorder(originBorders, cellBorders, side2);
		}

		/// <summary>
		/// Equal borders are left alone. When they differ, None on the start cell is kept first,
		/// then None from the continuing cell is taken, and any other mismatch, such as single
		/// against double, clears the side.
		/// </summary>
		private static void AdjustMergeCellSideBorder(MultipleBorders originBorders, MultipleBorders cellBorders,
			SingleBorderType side)
		{
			var originBorder = originBorders.GetBorder(side);
			var cellBorder = cellBorders.GetBorder(side);
			if (originBorder != cellBorder)
			{
				if (originBorder != null && originBorder.Value.Style == BorderStyle.None)
				{
					// keep original border
					return;
				}
				if (cellBorder != null && cellBorder.Value.Style == BorderStyle.None)
				{
					// use none style from cell's border
					originBorders.SetBorder(side, cellBorder);
					return;
				}
				// ignored because of conflict
				originBorders.SetBorder(side, null);
			}
		}
	}
}
