using System;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.StyleImplementation
{
    /// <summary>
    /// An element or format holder whose format data of type T can be read (resolved) and replaced.
    /// Its callers reach both Item and TryResolve through it.
    /// </summary>
    internal interface IFormatProvider<T> : IResolver<T>, IFlyweightProvider<T> where T : Flyweight<T>
    {
    }

    /// <summary>
    /// The value reading that the providers' callers use in the form provider.ResolveValue(...).
    /// </summary>
    internal static class FormatProviderExtensions
    {
        /// <summary>The value resolved through the provider's chain, or default(U) when none gives one.</summary>
        public static U ResolveValue<T, U>(this IFormatProvider<T> provider, Func<T, U> resolverFunc) where T : FormatData<T>
        {
            return Format.ResolveValue(provider, resolverFunc);
        }
    }
}
