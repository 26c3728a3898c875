using System;
using System.Linq;
using System.Text;

namespace RalsaLin
{
	/// <summary>
	/// Provides a cache of <see cref="StringBuilder"/> instances.
	/// </summary>
	internal static class StringBuilderCache
	{
		private const int MAX_BUILDER_SIZE = 260;
		private const int DEFAULT_CAPACITY = 16;

		/// <summary>
		/// Each thread has its own single cached builder, so no locking is needed.
		/// </summary>
		[ThreadStatic]
		private static StringBuilder cachedInstance;

		/// <summary>
		/// Gets a <see cref="StringBuilder" /> instance from the cache. Should be released after use by calling <see cref="StringBuilderCache.Release(StringBuilder)"/>
		/// or <see cref="StringBuilderCache.ReleaseAndToString(StringBuilder)"/>.
		/// </summary>
		/// <param name="capacity">The desired initial string builder capacity. Ignored in case a cached instance is returned.</param>
		/// <returns>A <see cref="StringBuilder"/> instance.</returns>
		public static StringBuilder Acquire(int capacity = DEFAULT_CAPACITY)
		{
			// Requests above 260 characters always get a new builder.
			if (capacity <= MAX_BUILDER_SIZE)
			{
				var result = cachedInstance;
				if (result != null && capacity <= result.Capacity)
				{
					// The cache slot is cleared while the builder is out, so a nested Acquire on
					// the same thread gets a new builder instead of the same one.
					cachedInstance = null;
					result.Length = 0;
					return result;
				}
			}
			return new StringBuilder(capacity);
		}

		/// <summary>
		/// Returns the given <see cref="StringBuilder"/> instance to the cache for further reuse. Only instances with capacity not greater than 260 can be cached.
		/// </summary>
		/// <param name="sb">The instance to be released and cached.</param>
		public static void Release(StringBuilder sb)
		{
			// Builders that grew past 260 characters are discarded, so large buffers are not kept
			// per thread; the last builder released replaces any cached one.
			if (sb.Capacity <= MAX_BUILDER_SIZE)
			{
				cachedInstance = sb;
			}
		}

		/// <summary>
		/// Releases the given <see cref="StringBuilder"/> instance and converts its value to a <see cref="string"/>.
		/// </summary>
		/// <param name="sb">The instance to be released and converted.</param>
		/// <returns>The value of the released instance.</returns>
		public static string ReleaseAndToString(StringBuilder sb)
		{
			Release(sb);
			return sb.ToString();
		}
	}
}
