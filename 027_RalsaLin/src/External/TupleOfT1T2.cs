using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using RalsaLin;

namespace External
{
	// This class defines an immutable generic collection element that contains one value of each of two specified types.
	// This class is useful in that it does not have to be explicitly declared in order to be used in a program.
	[SuppressMessage("Microsoft.Maintainability", "CA1501:AvoidExcessiveInheritance", Justification = "As designed.")]
	internal sealed class Tuple<T1, T2>
	{
		/// <summary>
		/// Readonly fields keep the pair immutable after construction.
		/// </summary>
		private readonly T1 item1;
		private readonly T2 item2;

		// Initializes a new instance of the Tuple<T1, T2> class.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public Tuple(T1 item1, T2 item2)
		{
			this.item1 = item1;
			this.item2 = item2;
		}

		// Gets the value of the current Tuple<T1, T2> object's first component.
		public T1 Item1
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.item1;
			}
		}

		// Gets the value of the current Tuple<T1, T2> object's second component.
		public T2 Item2
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.item2;
			}
		}

		// Return value indicates whether the current instance is equal to a specified object.
		[SuppressMessage("Microsoft.Design", "CA1062:Validation of any non-null incoming argument of non-primitive type 'obj' passed to an externally visible method 'Tuple<T1, T2>.Equals(object)' is done by a method called in this body.  If 'obj' cannot be null, then check for null before calling this method.", Justification = "Comparison with null is valid.")]
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override bool Equals(object obj)
		{
			if (object.ReferenceEquals(this, obj))
				return true;

			// A tuple with different type arguments casts to null here and compares unequal.
			var other = obj as Tuple<T1, T2>;
			if (object.Equals(other, null))
				return false;

			// Items are compared in pairs through object.Equals, so null equals null and value
			// types are boxed.
			return Util.AllEqual<object>(this.Item1, other.Item1, this.Item2, other.Item2);
		}

		// Calculates the hash code for the current instance.
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override int GetHashCode()
		{
			// Uses the default comparers so null items hash without throwing, matching the null
			// handling in Equals.
			return RuntimeHelper.GetHashCode(new[]
			{
				EqualityComparer<T1>.Default.GetHashCode(this.Item1),
				EqualityComparer<T2>.Default.GetHashCode(this.Item2)
			});
		}
	}
}
