/*
 * Self-typed freezable base: the sealed object.Equals forwards to the typed Equals, which
 * subclasses implement along with GetHashCode and Clone.
 */
using System;

namespace RalsaLin.Document.Utilities.Flyweight
{
  internal abstract class Flyweight<T> : Freezable, IEquatable<T>
    where T : Flyweight<T>
  {
    public abstract T Clone();

    public sealed override bool Equals(object obj)
    {
      return Equals(obj as T);
    }

    public abstract override int GetHashCode();

    public abstract bool Equals(T item);
  }
}
