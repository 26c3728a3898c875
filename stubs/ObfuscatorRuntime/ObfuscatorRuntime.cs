// Stand-in for the runtime that an obfuscator put beside 014's Bootstrap.cs and Resources2/ResourceLoader.cs,
// whose native part (the hidden resources and their decoder) is not in the sources. Only the members those two
// files call: the native part starts and gives no data (no hidden resource is decoded); a metadata token is
// resolved in the calling assembly. Nothing of the parts calls Bootstrap or ResourceLoader.
using System;
using System.IO;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace Startup2
{
    public static class NativeMethods
    {
        public static bool Started { get; private set; }

        public static void Initialize() { }

        public static void Start() => Started = true;

        /// <summary>A block of the native part: there is none, so it opens on no data.</summary>
        public sealed class NativeHandle
        {
            public object Open() => Stream.Null;

            public object Read(int count) => new byte[0];
        }
    }
}

namespace Startup
{
    public static class StartupTrigger
    {
        public static void Touch() { }
    }
}

namespace Metadata
{
    public static class MetadataResolver
    {
        /// <summary>The type that a metadata token names in the module of the caller.</summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static RuntimeTypeHandle GetTypeHandle(int token) =>
            Assembly.GetCallingAssembly().ManifestModule.ResolveType(token).TypeHandle;
    }
}
