/*
 * Holds a calculator delegate, a caching switch, and a cached slot with a has-value flag. As
 * written, GetValue returns default(T) and Invalidate changes no state.
 */
using System;

// ReSharper disable once CheckNamespace
namespace External
{
    internal sealed class CalculatedValue<T>
    {
        private readonly Func<T> calculator;
        private readonly Func<bool> cachingEnabled;
        private bool hasValue;
        private T value;

        public CalculatedValue(Func<T> calculator, Func<bool> cachingEnabled)
        {
        }

        public T GetValue()
        {
            return default(T);
        }

        public void Invalidate()
        {
        }
    }
}
