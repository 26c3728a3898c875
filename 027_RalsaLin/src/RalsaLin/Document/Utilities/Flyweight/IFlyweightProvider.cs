/*
 * Exposes a settable flyweight item together with the factory for its type.
 */
namespace RalsaLin.Document.Utilities.Flyweight
{
    internal interface IFlyweightProvider<T> where T : Flyweight<T>
    {
        T Item { get; set; }
        FlyweightFactory<T> Factory { get; }
    }
}
