/*
 * Computes a value lazily through a delegate and keeps it only if the caching predicate returns
 * true at that moment; Invalidate forces the next GetValue to recompute.
 */
using System;

namespace RalsaLin
{
  internal sealed class CalculatedValue<T>
  {
    private readonly Func<T> calculator;

    private readonly Func<bool> cachingEnabled;

    private bool hasValue;

    private T value;

    public CalculatedValue(Func<T> calculator, Func<bool> cachingEnabled)
    {
      this.calculator = calculator;
      this.cachingEnabled = cachingEnabled;
    }

    public T GetValue()
    {
      if (hasValue)
      {
        return value;
      }

      var calculatedValue = calculator();
      // When caching is off, every call runs the calculator again.
      if (cachingEnabled())
      {
        hasValue = true;
        value = calculatedValue;
      }

      return calculatedValue;
    }

    public void Invalidate()
    {
      hasValue = false;
      value = default;
    }
  }
}
