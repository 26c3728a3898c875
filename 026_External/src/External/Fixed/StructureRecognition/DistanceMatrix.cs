using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Represents a matrix of double distances between objects.
	/// </summary>
	[DebuggerDisplay("Size = {Size}")]
	[DebuggerTypeProxy( typeof( DistanceMatrix.DebugView ) )]
	internal sealed class DistanceMatrix
	{
		/// <summary>
		/// The debugger type proxy shows the matrix through DebugView, so the raw backing fields
		/// are hidden from the debugger.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly double[] values;

		/// <summary>
		/// The smallest value is kept together with its row and column. MinValue, MinRow and
		/// MinColumn then read these three fields directly.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private double minValue;
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private int minRow, minColumn;

		/// <summary>
		/// The size is the matrix's row and column count, not the length of the flat array.
		/// </summary>
		private int size;

		/// <summary>
		/// Gets the size of the distance matrix.
		/// </summary>

		public int Size
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return size;
			}
			[MethodImpl( MethodImplOptions.NoInlining )]
			private set
			{
				size = value;
			}
		}

		/// <summary>
		/// Creates a new instance of <see cref="DistanceMatrix"/> class with the specified size.
		/// </summary>
		/// <param name="size">The size of the distance matrix.</param>
		[MethodImpl( MethodImplOptions.NoInlining )]
		public DistanceMatrix( int size )
		{
		}

		/// <summary>
		/// Gets or sets the value at the specified row and column.
		/// </summary>
		/// <param name="row">The row index.</param>
		/// <param name="column">The column index.</param>
		/// <returns>The double value at the specified row and column.</returns>

		public double this [ int row, int column ]
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return 0;
			}

			[MethodImpl( MethodImplOptions.NoInlining )]
			set
			{
			}
		}

		/// <summary>
		/// Gets the minimum value of the distance matrix.
		/// </summary>

		public double MinValue
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return minValue;
			}
		}

		/// <summary>
		/// Gets the row index of the minimum value of the distance matrix.
		/// </summary>

		public int MinRow
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return minRow;
			}
		}

		/// <summary>
		/// Gets the column index of the minimum value of the distance matrix.
		/// </summary>

		public int MinColumn
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return minColumn;
			}
		}

		/// <summary>
		/// Every indexer access goes through this mapping, so the layout of the values array is
		/// decided here alone.
		/// </summary>
		[MethodImpl( MethodImplOptions.NoInlining )]
		private int GetIndex( int row, int column )
		{
			return 0;
		}

		[MethodImpl( MethodImplOptions.NoInlining )]
		private void FindMin()
		{
		}

		/// <summary>
		/// The method is static and works only on its ref arguments, so it can change a caller's
		/// row and column pair without touching matrix state.
		/// </summary>
		[MethodImpl( MethodImplOptions.NoInlining )]
		private static void GetRowColumn( ref int row, ref int column )
		{
		}

		#region DebugView

		/// <summary>
		/// DistanceMatrix names this type as its DebuggerTypeProxy, so the debugger shows it in
		/// place of the matrix's own fields.
		/// </summary>
		private sealed class DebugView
		{
			/// <summary>
			/// This is the matrix the debugger is currently inspecting; the view reads from it.
			/// </summary>
			private readonly DistanceMatrix matrix;

			[MethodImpl( MethodImplOptions.NoInlining )]
			public DebugView( DistanceMatrix matrix )
			{
			}

			/// <summary>
			/// Gets the values in the distance matrix as a two-dimensional array.
			/// </summary>

			[DebuggerBrowsable( DebuggerBrowsableState.RootHidden )]
			public double[,] Values
			{
				// The property is marked RootHidden, so the debugger shows the array's elements
				// directly under the matrix instead of under a Values node.
				[MethodImpl( MethodImplOptions.NoInlining )]
				get
				{
					return null;
				}
			}

		}

		#endregion

	}
}
