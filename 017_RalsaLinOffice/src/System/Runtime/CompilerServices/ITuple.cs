/*
 * Exposes a tuple's element count and returns its elements by index as object.
 */
#pragma warning disable
namespace System.Runtime.CompilerServices
{
	internal interface ITuple
	{
		int Length { get; }

		object this[ int index ] { get; }
	}
}
#pragma warning restore
