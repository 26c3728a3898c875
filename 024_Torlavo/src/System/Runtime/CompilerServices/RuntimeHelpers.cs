/*
 * GetSubArray ignores its array and range and always returns default, a null array.
 */
using System;
namespace System.Runtime.CompilerServices
{
    internal static class RuntimeHelpers
    {
        public static T[] GetSubArray<T>(T[] array, System.Range range)
           => default(T[]);
    }
}
