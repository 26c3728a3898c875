/*
 * Touch, the instance constructor and the static constructor all have empty bodies; calling Touch
 * only forces StartupTrigger's type initialization.
 */
using System.Runtime.CompilerServices;
namespace Startup
{
	internal class StartupTrigger
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		static StartupTrigger()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public StartupTrigger()
		{
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void Touch()
		{
		}
	}
}
