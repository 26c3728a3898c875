/*
 * Extends ITuple with hashing that uses a supplied comparer, and with a ToStringEnd method.
 */
using System.Collections;
using System.Runtime.CompilerServices;

#pragma warning disable
namespace System
{
	internal interface IValueTupleInternal : ITuple
	{
		int GetHashCode( IEqualityComparer comparer );
		string ToStringEnd();
	}
}
#pragma warning restore
