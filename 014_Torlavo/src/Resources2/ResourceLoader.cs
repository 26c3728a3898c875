/*
 * Adds a second source of manifest resources. Once constructed, the loader answers AppDomain
 * resource lookups for any name in resourceNames with resourceAssembly, and ListResources reports
 * that assembly's resource names alongside those of one designated assembly. Both entry points
 * call LoadResources first while loaded is false, and the static fields loaded, resourceNames and
 * resourceAssembly are the state they share. EnsureInitialized constructs the loader at most once.
 * Most remaining static members are thin wrappers that cast object arguments and make a single
 * stream, assembly, native-handle or codec call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;
using Metadata;
using Startup;
using Startup2;
namespace Resources2
{
	internal partial class ResourceLoader
	{
		internal class Codec
		{
			static Codec()
			{
				NativeMethods.Initialize();
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			public Codec()
			{
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			public static uint GetCompressedBound(byte[] data, uint length)
			{
				return 0u;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			internal static object Decompress(byte[] data)
			{
				return null;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			public static byte[] Compress(byte[] data, uint level)
			{
				return null;
			}
		}

		/// <summary>
		/// Set before the constructor runs, so a repeated EnsureInitialized call, even one made
		/// during construction, does not register the handler again.
		/// </summary>
		private static bool initialized;

		/// <summary>
		/// Starts as an empty array, so before any load the lookup loop runs zero times and every
		/// request gets null.
		/// </summary>
		private static string[] resourceNames;

		/// <summary>
		/// Typed as object and cast to Assembly where it is used; it stays null until a load
		/// assigns it.
		/// </summary>
		private static object resourceAssembly;

		private static bool loaded;

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static string[] ListResources(Assembly assembly)
		{
			// Only the assembly that holds the type resolved from token 33556385 gets the merged
			// list; any other assembly gets just its own names.
			if (assembly == Type.GetTypeFromHandle(MetadataResolver.GetTypeHandle(33556385)).Assembly)
			{
				// The load must come first because resourceAssembly is null until then, and the
				// cast-and-call below would dereference it.
				if (!loaded)
				{
					LoadResources();
				}
				// The assembly's own names come first, then resourceAssembly's; a name present in
				// both appears twice.
				List<string> names = new List<string>();
				names.AddRange(assembly.GetManifestResourceNames());
				names.AddRange(((Assembly)resourceAssembly).GetManifestResourceNames());
				return names.ToArray();
			}
			return assembly.GetManifestResourceNames();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static Assembly OnResourceResolve(object sender, ResolveEventArgs args)
		{
			if (!loaded)
			{
				LoadResources();
			}
			string name = args.Name;
			// string == is an exact ordinal comparison. The first match returns; with no match the
			// method returns null, which the runtime treats as this handler not supplying the
			// resource.
			for (int i = 0; i < resourceNames.Length; i++)
			{
				if (resourceNames[i] == name)
				{
					return (Assembly)resourceAssembly;
				}
			}
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public ResourceLoader()
		{
			// Each construction adds another subscription, which is why EnsureInitialized guards
			// it.
			AppDomain.CurrentDomain.ResourceResolve += new ResolveEventHandler(OnResourceResolve);
			StartupTrigger.Touch();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void EnsureInitialized()
		{
			if (!initialized)
			{
				initialized = true;
				// The instance is discarded; only the constructor's side effects matter.
				new ResourceLoader();
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		static ResourceLoader()
		{
			// All four fields start in their not-yet-loaded state: empty name list, no assembly,
			// both flags false.
			resourceNames = new string[0];
			resourceAssembly = null;
			loaded = false;
			initialized = false;
		}

		/// <summary>
		/// The wrappers below take and return object and cast inside, so an argument of the wrong
		/// type fails with InvalidCastException at the cast.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static Type ToType(RuntimeTypeHandle handle)
		{
			return Type.GetTypeFromHandle(handle);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object OpenResourceStream(object assembly, object name)
		{
			return ((Assembly)assembly).GetManifestResourceStream((string)name);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object OpenNative(object handle)
		{
			return ((NativeMethods.NativeHandle)handle).Open();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void SetStreamPosition(object stream, long position)
		{
			((Stream)stream).Position = position;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static long GetStreamLength(object stream)
		{
			return ((Stream)stream).Length;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object ReadNativeChunk(object handle, int count)
		{
			return ((NativeMethods.NativeHandle)handle).Read(count);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object DecompressBytes(object data)
		{
			return Codec.Decompress((byte[])data);
		}

		/// <summary>
		/// Stream.CopyTo copies from source's current position to its end, so callers position it
		/// first, for example with SetStreamPosition.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CopyStream(object source, object destination)
		{
			((Stream)source).CopyTo((Stream)destination);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void DisposeObject(object value)
		{
			((IDisposable)value).Dispose();
		}

		/// <summary>
		/// MemoryStream.ToArray returns the whole buffer contents whatever the current Position is.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object StreamToArray(object stream)
		{
			return ((MemoryStream)stream).ToArray();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static void CloseStream(object stream)
		{
			((Stream)stream).Dispose();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object CompressBytes(object data, uint level)
		{
			return Codec.Compress((byte[])data, level);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object GetResourceNames(object assembly)
		{
			return ((Assembly)assembly).GetManifestResourceNames();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static bool AlwaysTrue()
		{
			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		internal static object NullValue()
		{
			return null;
		}
	}
}
