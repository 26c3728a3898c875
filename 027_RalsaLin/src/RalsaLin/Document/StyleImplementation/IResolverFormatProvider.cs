/*
 * Declares a generic try-resolve contract that applies a selector function to a T, and an element
 * exposing its background color.
 */
using RalsaLin.Document.Utilities.Flyweight;
using System;

namespace RalsaLin.Document.StyleImplementation
{
    internal interface IResolver<T>
    {
        bool TryResolve<U>(Func<T, U> resolverFunc, out U value);
    }

    internal interface IBackgroundColorElement
    {
        Color BackgroundColor { get; }
    }
}
