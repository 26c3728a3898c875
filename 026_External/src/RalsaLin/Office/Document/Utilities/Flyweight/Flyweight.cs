/*
 * Base for flyweights compared by value: Equals(object) accepts only instances of T, and
 * subclasses supply typed equality, hashing and cloning.
 */
using System;

namespace RalsaLin.Office.Document.Utilities.Flyweight
{
	internal abstract class Flyweight<T> : Freezable, IEquatable<T>
		where T : Flyweight<T>
	{
		public abstract T Clone();

		public sealed override bool Equals(object obj)
		{
			if (ReferenceEquals(null, obj)) return false;
			return obj is T && Equals((T)obj);
		}

		public abstract override int GetHashCode();

		public abstract bool Equals(T item);
	}
}
