using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using External.Collections;

namespace External.Fixed.StructureRecognition
{
	/// <summary>
	/// Represents a partition of a sequence.
	/// </summary>
	internal abstract class Partition<T, P> where P : Partition<T, P>
	{
		/// <summary>
		/// The self-referencing constraint on P lets CreateChildPartition and CreateChildPartitions
		/// return the concrete subclass without a cast. The segment is a fixed-size view into the
		/// list given to the root partition, with Offset counted from that list's start.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly FixedSizeListSegment<T> segment;

		/// <summary>
		/// The value is nullable, so a value that was never calculated can be told apart from a
		/// calculated zero. Subclasses supply the number through CalculateValue.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private double? value;

		#region Calculations

		/// <summary>
		/// Creates the child partition that has specified count of items starting with specified offset.
		/// </summary>
		/// <param name="offset">The offset of the first item from the first item of this partition.</param>
		/// <param name="count">The count of items.</param>
		[SuppressMessage( "Microsoft.Design", "CA1062:Validate arguments of public methods" )]

		public abstract P CreateChildPartition( int offset, int count );

		/// <summary>
		/// Calculates the value of the item partition.
		/// </summary>

		protected abstract double CalculateValue();

		#endregion

		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="Partition{T,P}"/> class.
		/// </summary>
		/// <param name="list">The list that contains items.</param>
		[MethodImpl( MethodImplOptions.NoInlining )]
		protected Partition( IList<T> list )
		{
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Partition{T,P}"/> class.
		/// </summary>
		/// <param name="parent">The parent partition.</param>
		/// <param name="offset">The offset of the first item from the first item of the parent partition.</param>
		/// <param name="count">The count of items.</param>
		[MethodImpl( MethodImplOptions.NoInlining )]
		protected Partition( P parent, int offset, int count )
		{
		}

		#endregion

		/// <summary>
		/// Gets the items of the partition.
		/// </summary>

		public IList<T> Items
		{
			// Items is typed as IList<T>, but it is backed by a fixed-size segment, so callers
			// should not add or remove items through it.
			[MethodImpl( MethodImplOptions.NoInlining )]
			[SuppressMessage( "Microsoft.Design", "CA1062:Validate arguments of public methods" )]
			get
			{
				return null;
			}
		}

		/// <summary>
		/// Gets the first item of the partition.
		/// </summary>

		public T FirstItem
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return default (T);
			}
		}

		/// <summary>
		/// Gets the last item of the partition.
		/// </summary>

		public T LastItem
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return default (T);
			}
		}

		/// <summary>
		/// Gets the offset of the first item from the first item of the list.
		/// </summary>

		public int Offset
		{
			// The offset counts from the first item of the root list, not from the parent
			// partition. The offset passed to the child constructor is relative to the parent.
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Gets the number of items.
		/// </summary>

		public int Count
		{
			[MethodImpl( MethodImplOptions.NoInlining )]
			get
			{
				return 0;
			}
		}

		/// <summary>
		/// Gets the value of the item partition.
		/// </summary>

		public double Value
		{
			// The suppressed warning covers a property getter that may throw; Value depends on
			// CalculateValue, which subclasses supply.
			[MethodImpl( MethodImplOptions.NoInlining )]
			[SuppressMessage( "Microsoft.Design", "CA1065:DoNotRaiseExceptionsInUnexpectedLocations" )]
			get
			{
				return default (double);
			}
		}

		#region CreateChildPartitions

		/// <summary>
		/// Creates the enumeration of child partition with specified maximum item count in each child partition.
		/// </summary>
		/// <param name="size">The maximum item count in each child partition.</param>
		[MethodImpl( MethodImplOptions.NoInlining )]
		[SuppressMessage( "Microsoft.Design", "CA1062:Validate arguments of public methods" )]
		public IEnumerable<P> CreateChildPartitions( int size )
		{
			// The size is a maximum per child partition, so a child may hold fewer items than
			// size.
			return null;
		}

		#endregion

		[MethodImpl( MethodImplOptions.NoInlining )]
		public override string ToString()
		{
			return null;
		}
	}
}
