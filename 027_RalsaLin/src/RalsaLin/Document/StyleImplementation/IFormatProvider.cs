using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.StyleImplementation
{
    /// <summary>
    /// An element or format holder whose format data of type T can be read (resolved) and replaced.
    /// Written from its callers, which reach both Item and TryResolve through it.
    /// </summary>
    internal interface IFormatProvider<T> : IResolver<T>, IFlyweightProvider<T> where T : Flyweight<T>
    {
    }
}
