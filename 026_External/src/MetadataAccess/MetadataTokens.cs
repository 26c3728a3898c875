/*
 * Turns metadata tokens into runtime type and field handles within the first module of its own
 * assembly. The static constructor calls ResourceResolver.Register before it captures the module
 * handle, so the first token lookup also installs the resource handler.
 */
#pragma warning disable 1591

namespace MetadataAccess
{
    using kZ5SQN9RGg1AGFIbgP;
    using EmbeddedResources;
    using System;
    using System.Reflection;

    internal class MetadataTokens
    {
        internal static ModuleHandle moduleHandle;
        internal static RuntimeTypeHandle GetTypeHandle(int token) => moduleHandle.GetRuntimeTypeHandleFromMetadataToken(token);

        internal static RuntimeFieldHandle GetFieldHandle(int token) => moduleHandle.GetRuntimeFieldHandleFromMetadataToken(token);
        static MetadataTokens()
        {
            ResourceResolver.Register();
            moduleHandle = typeof(MetadataTokens).Assembly.GetModules()[0].ModuleHandle;
        }
    }
}
