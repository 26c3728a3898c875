/*
 * Builds Tuple instances of two or three items. The compiler infers the type arguments from the
 * values passed in.
 */
using System;
using System.Runtime.CompilerServices;

namespace External
{
	internal static class Tuple
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Tuple<T1, T2> Create<T1, T2>(T1 item1, T2 item2)
		{
			return new Tuple<T1, T2>(item1, item2);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static Tuple<T1, T2, T3> Create<T1, T2, T3>(T1 item1, T2 item2, T3 item3)
		{
			return new Tuple<T1, T2, T3>(item1, item2, item3);
		}
	}
}
