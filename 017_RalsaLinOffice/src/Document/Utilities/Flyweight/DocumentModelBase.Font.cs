/*
 * Declares a holder that pairs a current flyweight item with its factory.
 */
namespace RalsaLin.Office.Document.Utilities.Flyweight
{
    internal interface IFlyweightProvider<T> where T : Flyweight<T>
    {
        T Item { get; set; }
        FlyweightFactory<T> Factory { get; }
    }
}
