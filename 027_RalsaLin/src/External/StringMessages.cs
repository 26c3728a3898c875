/*
 * Declares an empty internal static class with no members.
 */
using System.Runtime.CompilerServices;

namespace External
{
	internal static class StringMessages
	{
	}
}
