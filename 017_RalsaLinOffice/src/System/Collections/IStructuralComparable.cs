/*
 * Declares an internal System.Collections interface for ordering that uses a supplied comparer.
 */
#pragma warning disable
namespace System.Collections
{
	internal interface IStructuralComparable
	{
		int CompareTo( object other, IComparer comparer );
	}
}
#pragma warning restore
