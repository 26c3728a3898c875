/*
 * Declares an internal interface for equality and hashing that use a supplied comparer.
 */
#pragma warning disable
namespace System.Collections
{
	internal interface IStructuralEquatable
	{
		bool Equals( object other, IEqualityComparer comparer );

		int GetHashCode( IEqualityComparer comparer );
	}
}
#pragma warning restore
