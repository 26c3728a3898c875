/*
 * Type initialization calls NativeMethods.Initialize, then NativeMethods.Start, in that order.
 */
using System.Runtime.CompilerServices;
using Startup2;

internal class Bootstrap
{
	[MethodImpl(MethodImplOptions.NoInlining)]
	static Bootstrap()
	{
		NativeMethods.Initialize();
		NativeMethods.Start();
	}
}
