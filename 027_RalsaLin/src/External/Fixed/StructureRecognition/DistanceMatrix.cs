/*
 * Stores a symmetric distance matrix as only its upper triangle in a flat array, and caches the
 * smallest entry with its row and column. Unset cells hold NaN and are ignored by the search.
 * Writes adjust the cache cheaply, and the Min properties rescan the array only after the cache
 * has been cleared.
 */
using System.Diagnostics;
using System.Reflection;

namespace External.Fixed.StructureRecognition
{
	[DebuggerTypeProxy(typeof(DebugView))]
	[DebuggerDisplay("Size = {Size}")]
	internal sealed class DistanceMatrix
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly double[] values;

		public int Size { get; private set; }

		public DistanceMatrix(int size)
		{
			this.Size = size;
			// Size n needs n(n-1)/2 cells, for example 6 for n = 4, because the diagonal is not
			// stored.
			this.values = new double[(size - 1) * size / 2];
			for (int i = 0; i < this.values.Length; i++)
				this.values[i] = double.NaN;
		}

		public double this[int row, int column]
		{
			get
			{
				// Diagonal cells are always read as zero.
				if (row == column)
					return 0;

				// Swapping the indices makes [a,b] and [b,a] address the same cell.
				GetRowColumn(ref row, ref column);
				return this.values[GetIndex(row, column)];
			}
			set
			{
				GetRowColumn(ref row, ref column);
				this.values[GetIndex(row, column)] = value;
				
				// The cache is only refined while it holds a value; a NaN cache stays NaN until
				// FindMin rebuilds it.
				if (!double.IsNaN(minValue))
				{
					if (value < minValue)
					{
						minValue = value;
						minRow = row;
						minColumn = column;
					}
					else if (double.IsNaN(value) && row == minRow && column == minColumn)
					{
						// Clearing the cell that held the minimum empties the cache, so the next
						// read of a Min property rescans.
						minValue = double.NaN;
						minRow = -1;
						minColumn = -1;
					}
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double minValue = double.NaN;
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int minRow = -1;
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int minColumn = -1;

		public double MinValue
		{
			get
			{
				if (double.IsNaN(this.minValue))
					FindMin();

				return this.minValue;
			}
		}

		public int MinRow
		{
			get
			{
				if (this.minRow < 0)
					FindMin();

				return this.minRow;
			}
		}

		public int MinColumn
		{
			get
			{
				if (this.minColumn < 0)
					FindMin();

				return this.minColumn;
			}
		}

		private int GetIndex(int row, int column)
		{
			var column2 = this.Size - 1 - row;
			// Gives the row-major position in the upper triangle. For n = 4, (0,1)→0, (0,3)→2,
			// (1,2)→3 and (2,3)→5.
			return this.values.Length - column2 * (column2 + 1) / 2 + column - (row + 1);
		}

		private void FindMin()
		{
			this.minValue = double.NaN;

			// Row and column advance together with i, in the same order that GetIndex lays out the
			// cells.
			int row = 0;
			int column = row + 1;
			for (int i = 0; i < this.values.Length; i++)
			{
				double value = this.values[i];
				if (!double.IsNaN(value))
				{
					// Strict less-than keeps the earliest cell in storage order when values tie.
					if (double.IsNaN(this.minValue) || value < this.minValue)
					{
						this.minValue = value;
						this.minRow = row;
						this.minColumn = column;
					}
				}

				column++;
				if (column >= this.Size)
				{
					row++;
					column = row+1;
				}
			}
		}

		private static void GetRowColumn(ref int row, ref int column)
		{
			if (row > column)
			{
				int temp = row;
				row = column;
				column = temp;
			}
		}

		[Obfuscation(Exclude = true)]
		private sealed class DebugView
		{
			private readonly DistanceMatrix matrix;

			public DebugView(DistanceMatrix matrix)
			{
				this.matrix = matrix;
			}

			[DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
			public double[,] Values
			{
				get
				{
					// Rebuilds the full square for the debugger by mirroring each stored cell.
					double[,] result = new double[this.matrix.Size, this.matrix.Size];

					for (int i = 0; i < this.matrix.Size; i++)
						for (int j = i; j < this.matrix.Size; j++)
							result[j, i] = result[i, j] = this.matrix[i, j];

					return result;
				}
			}
		}
	}
}
