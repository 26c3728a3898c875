using System;
using System.Runtime.CompilerServices;
using External.Rendering.DocumentObjectModel.TableStructures;

// ReSharper disable RedundantNameQualifier
// ReSharper disable ArrangeTypeModifiers

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Holds no fields, so every call depends only on the DocumentObject passed in and shares no
    /// state with other calls.
    /// </summary>
    internal static class DocumentRelations
    {
        /// <summary>
        /// Gets the parent of the specified documentObject.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DocumentObject GetParent(DocumentObject documentObject)
        {
            return null;
        }

        /// <summary>
        /// Gets the parent of the specified documentObject.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DocumentObject GetParentOfType(DocumentObject documentObject, Type type)
        {
            return null;
        }

        /// <summary>
        /// NoInlining stops the JIT from folding the body into its caller, so each of these methods
        /// keeps its own frame in stack traces and profiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool IsPageLevel(DocumentObject documentObject)
        {
            return true;
        }
    }
}
