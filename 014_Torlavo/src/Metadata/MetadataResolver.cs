/*
 * Turns integer metadata tokens into runtime type and field handles, resolving each one against
 * the first module of the assembly that contains MetadataResolver.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
namespace Metadata
{
	internal class MetadataResolver
	{
		/// <summary>
		/// Read once when the type initializes; every token passed to the two methods is resolved
		/// in this one module, so tokens must belong to it.
		/// </summary>
		internal static System.ModuleHandle Module = typeof(MetadataResolver).Assembly.GetModules()[0].ModuleHandle;
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static RuntimeTypeHandle GetTypeHandle(int token)
		{
			return Module.GetRuntimeTypeHandleFromMetadataToken(token);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static RuntimeFieldHandle GetFieldHandle(int token)
		{
			return Module.GetRuntimeFieldHandleFromMetadataToken(token);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public MetadataResolver()
		{
		}
	}
}
