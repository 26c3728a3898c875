/*
 * Compares a struct item with a struct value, passing both by reference.
 */
namespace RalsaLin.Collections {
	internal interface IComparerRef<T, V> where T : struct where V : struct {
		int Compare(ref T item, ref V value);
	}
}
