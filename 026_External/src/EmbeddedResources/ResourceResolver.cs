/*
 * Supplies manifest resources from a second assembly held in resourceAssembly.
 * GetManifestResourceNames merges that assembly's names into those of one chosen assembly.
 * OnResourceResolve runs when the AppDomain raises ResourceResolve, a handler the constructor
 * attaches, and answers any requested name listed in resourceNames. Both paths first call
 * tw2K8nH6ew whenever loaded is false. Register uses the registered flag to build at most one
 * instance. The other static helpers take object parameters, cast them to the stream, reader or
 * assembly type, and forward the call, and the nested Codec holds the byte routines two of them
 * use.
 */
#pragma warning disable 1591

namespace EmbeddedResources
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Reflection;
    using System.Resources;
    using System.Security.Cryptography;
    using System.Security.Cryptography.X509Certificates;
    using MetadataAccess;

    internal partial class ResourceResolver
    {
        /// <summary>
        /// Names the resolve handler answers for, compared with ordinal, case-sensitive equality;
        /// while empty, every lookup returns null.
        /// </summary>
        private static string[] resourceNames = new string[0];
        /// <summary>
        /// Both the merged name list and the resolve handler use this assembly, so it must be set
        /// before either path reaches it.
        /// </summary>
        private static Assembly resourceAssembly = null;
        private static bool loaded = false;
        private static bool registered = false;

        /// <summary>
        /// Only the assembly declaring the type behind token 0x20008dc gets merged names; the
        /// assembly's own names come first, duplicates are kept, and any other assembly's list is
        /// returned unchanged.
        /// </summary>
        internal static string[] GetManifestResourceNames(Assembly assembly)
        {
            // Resolving this token runs the MetadataTokens static constructor on first use, which
            // also calls Register.
            if (assembly == GetTypeFromHandle(MetadataTokens.GetTypeHandle(0x20008dc)).Assembly)
            {
                if (!loaded)
                {
                    tw2K8nH6ew();
                }
                List<string> names = new List<string>();
                names.AddRange(assembly.GetManifestResourceNames());
                names.AddRange(resourceAssembly.GetManifestResourceNames());
                return names.ToArray();
            }
            return assembly.GetManifestResourceNames();
        }

        /// <summary>
        /// Scans resourceNames linearly and returns resourceAssembly on the first match; null tells
        /// the runtime this handler has no such resource.
        /// </summary>
        private static Assembly OnResourceResolve(object sender, ResolveEventArgs args)
        {
            if (!loaded)
            {
                tw2K8nH6ew();
            }
            string name = args.Name;
            for (int i = 0; i < resourceNames.Length; i++)
            {
                if (resourceNames[i] == name)
                {
                    return resourceAssembly;
                }
            }
            return null;
        }

        /// <summary>
        /// Each instance adds one more subscription to the event, so creating several instances
        /// would run the handler several times per lookup.
        /// </summary>
        public ResourceResolver()
        {
            AppDomain.CurrentDomain.ResourceResolve += new ResolveEventHandler(OnResourceResolve);
        }

        internal static void Register()
        {
            if (!registered)
            {
                // The flag is set before construction, so a repeat call finds it true and adds no
                // second handler.
                registered = true;
                new ResourceResolver();
            }
        }

        internal static Type GetTypeFromHandle(RuntimeTypeHandle handle) => Type.GetTypeFromHandle(handle);

        /// <summary>
        /// These wrappers throw InvalidCastException when an argument is not the expected Assembly,
        /// Stream, BinaryReader, byte array or string.
        /// </summary>
        internal static object GetManifestResourceStream(object assembly, object name) => ((Assembly)assembly).GetManifestResourceStream((string)name);

        internal static object GetBaseStream(object reader) => ((BinaryReader)reader).BaseStream;

        internal static void SetPosition(object stream, long position)
        {
            ((Stream)stream).Position = position;
        }

        internal static long GetLength(object stream) => ((Stream)stream).Length;

        internal static object ReadBytes(object reader, int count) => ((BinaryReader)reader).ReadBytes(count);

        /// <summary>
        /// Decoding and unpacking are both delegated to the nested Codec class.
        /// </summary>
        internal static object DecodeBytes(object data) => Codec.Decode((byte[])data);

        internal static object UnpackBytes(object data) => Codec.Unpack((byte[])data);

        internal static object GetResourceNames(object assembly) => ((Assembly)assembly).GetManifestResourceNames();

        /// <summary>
        /// Return fixed results regardless of state.
        /// </summary>
        internal static bool AlwaysTrue()
        {
            return true;
        }
        internal static bool AlwaysFalse()
        {
            return false;
        }

        internal class Codec
        {
            /// <summary>
            /// Runs FgGGydmTP once, before the first use of any Codec member.
            /// </summary>
            static Codec()
            {
                kZ5SQN9RGg1AGFIbgP.d0qD5r1OnnYvQGmNVw.FgGGydmTP();
            }

            private static unsafe uint HashPointer(void* data, uint length) => 0;


            private static unsafe void WriteValue(uint value, void* target, uint length)
            {
            }

            private static unsafe bool EqualBlocks(void* first, void* second, uint length) => true;


            private static unsafe bool EqualString(void* data, string text) => true;


            private static unsafe void FillBlock(void* target, byte value, uint length)
            {
            }

            private static unsafe void CopyBlock(void* target, void* source, uint length)
            {
            }

            private static unsafe void WriteString(void* target, string text)
            {
            }

            private static unsafe void CopyBytes(byte* target, byte* source, uint length)
            {
            }

            private static uint HashWithState(byte[] data, uint length, UcC7wwWaBwMJv7rbxD state) => 0;

            private static uint Hash(byte[] data) => 0;

            public static uint HashPrefix(byte[] data, uint length) => 0;

            private static uint HashPair(byte[] data, uint length, byte[] key, uint keyLength) => 0;

            private static uint HashWithKey(byte[] data, uint length, byte[] key) => 0;

            private static byte[] ParseInternal(string text) => null;


            public static byte[] FromString(string text) => null;


            public static byte[] FromText(string text) => null;

            public static byte[] Compress(byte[] data) => null;


            public static byte[] Decode(byte[] data) => null;

            internal static object Unpack(byte[] data) => null;

            public static byte[] Slice(byte[] data, uint offset, uint length) => null;


            public static byte[] SliceFrom(byte[] data, uint offset) => null;
        }
    }
}
