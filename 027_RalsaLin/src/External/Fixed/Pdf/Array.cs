/*
 * Wraps a list of objects as an append-only collection that is read by index, by enumeration or as
 * a typed sequence. The debugger shows the items themselves rather than the wrapper.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Fixed.Pdf
{
	/// <summary>Array object is a one-dimensional collection of object.</summary>
	[DebuggerDisplay("{ToString(),nq}")]
	sealed class Array
	{
		#region Instance Methods

		#region Public

		public void Add(object value) => list.Add(value);

		public IEnumerator<object> GetEnumerator() => list.GetEnumerator();

		/// <summary>
		/// ConvertAll casts every item eagerly into a new list, so a single item of another type
		/// makes the whole call throw InvalidCastException.
		/// </summary>
		public IEnumerable<T> ToEnumerable<T>() => list.ConvertAll(item => (T)item);

		public override string ToString() => "{Array}";

		#endregion

		#endregion

		#region Instance Properties

		[DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
		object[] DebugView => list.ToArray();

		public int Count => list.Count;

		/// <summary>
		/// An index outside 0..Count-1 throws from the underlying list.
		/// </summary>
		public object this[int index] => list[index];

		#endregion

		#region Instance Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] readonly List<object> list = new List<object>();

		#endregion
	}
}
