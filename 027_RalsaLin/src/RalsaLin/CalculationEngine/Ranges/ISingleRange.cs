/*
 * Single range that is read by row and column indexer, has row and column counts, and can be
 * walked one row or one column at a time.
 */
using System.Collections.Generic;

namespace RalsaLin.CalculationEngine.Ranges {
	internal interface ISingleRange : IRange {
		object this[int row, int column] {get;}
		int RowCount {get;}
		int ColumnCount {get;}

		IEnumerable<object> GetColumn(int column);
		IEnumerable<object> GetRow(int row);
	}
}
