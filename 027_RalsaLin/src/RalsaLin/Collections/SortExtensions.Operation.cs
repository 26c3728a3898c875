namespace RalsaLin.Collections;
internal static partial class SortExtensions
{
    /// <summary>
    /// The operations on a line of a table sorted by its own values: the value read is the
    /// table's own type. Sort&lt;T&gt; hands it to the merge sort.
    /// </summary>
    private interface ICollectionOperation<T> : ICollectionOperation<T, T>
    {
    }
}
