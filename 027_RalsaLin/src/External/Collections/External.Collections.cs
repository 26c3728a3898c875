/*
 * Adapts the framework's read-only collection wrapper under this namespace. It hands the given
 * list to its base, so indexing, Count and enumeration come from the framework. It then adds query
 * members such as IsEmpty, First, GetRange, Max, Sum, All and Any, each marked to stay out of
 * inlining.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace External.Collections {
	// External.Collections.ReadOnlyCollection`1
	internal class ReadOnlyCollection<T> : System.Collections.ObjectModel.ReadOnlyCollection<T> {
		/// <summary>
		/// The base class keeps a reference to the list rather than copying it, so later changes to
		/// that list show through, and a null list throws ArgumentNullException.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ReadOnlyCollection(IList<T> list) : base(list) {
		} // ReadOnlyCollection
		public bool IsEmpty {[MethodImpl(MethodImplOptions.NoInlining)] get {return true;} }
		public T First {[MethodImpl(MethodImplOptions.NoInlining)] get {return default(T);} }
		public T Last {[MethodImpl(MethodImplOptions.NoInlining)] get {return default(T);} }
		[MethodImpl(MethodImplOptions.NoInlining)]
		public IEnumerable<T> GetRange(int offset, int count) {
			return null;
		} // GetRange
		[MethodImpl(MethodImplOptions.NoInlining)]
		public double Max(Func<T, double> selector, double @default) {
			return 0;
		} // Max
		[MethodImpl(MethodImplOptions.NoInlining)]
		public double Sum(Func<T, double> selector) {
			return 0;
		} // Sum
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool All(Func<T, bool> predicate) {
			return true;
		} // All
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool Any(Func<T, bool> predicate) {
			return true;
		} // Any
	} // end of External.Collections.ReadOnlyCollection`1
} // end of External.Collections
