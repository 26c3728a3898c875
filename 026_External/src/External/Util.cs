/*
 * Holds stateless helpers that work only on their arguments. AllEqual reads its arguments as
 * pairs, which is how the tuple Equals overrides compare their items, and GetHashCode forwards to
 * the polynomial combiner in RuntimeHelpers. The ref-taking helpers change the caller's variable:
 * GetInstance fills a null one with a new instance, and DisposeSetNull disposes the variable and
 * then clears it.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text;
using System.Text.RegularExpressions;

namespace External
{
	internal static class Util
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool AllEqual<T>(params T[] items)
		{
			// Arguments are compared as pairs: AllEqual(a, a, b, c) checks a with a, then b with
			// c. An odd count throws before any comparison, and zero arguments return true.
			if (items.Length % 2 != 0)
				throw new InvalidOperationException("The number of elements must be even.");

			for (int i = 0; i < items.Length; i += 2)
			{
				var item1 = items[i + 0];
				var item2 = items[i + 1];

				// The same reference, including two nulls, counts as equal. If only one side is
				// null the pair is unequal, and item1.Equals is never called on null.
				if (!object.ReferenceEquals(item1, item2))
				{
					if (object.ReferenceEquals(item1, null) || object.ReferenceEquals(item2, null))
						return false;

					if (!item1.Equals(item2))
						return false;
				}
			}

			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static int GetHashCode(params int[] fieldHashCodes)
		{
			return RuntimeHelpers.GetHashCode(fieldHashCodes);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Replace(string input, string prefix, string suffix, string replacement)
		{
			const RegexOptions options = RegexOptions.Compiled | RegexOptions.CultureInvariant;

			// Prefix and suffix are inserted unescaped, so they are read as regex syntax. The lazy
			// .*? stops at the nearest suffix, and . does not cross a newline. With prefix \[ and
			// suffix \], "[a][b]" becomes "[x][x]" for replacement "x".
			string pattern = "(?<=" + prefix + ")(.*?)(?=" + suffix + ")";

			// The text between each prefix and suffix is replaced with the replacement argument, taken
			// literally; both markers are kept.
			return Regex.Replace(input, pattern, m => replacement, options);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void Swap<T>(ref T arg1, ref T arg2)
		{
			var temp = arg1;
			arg1 = arg2;
			arg2 = temp;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Contains<T>(IEnumerable<T> sequence, T item)
		{
			var comparer = EqualityComparer<T>.Default;

			foreach (var x in sequence)
			{
				if (comparer.Equals(item, x))
					return true;
			}

			return false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Contains<T>(IEnumerable<T> sequence, Func<T, bool> predicate)
		{
			foreach (var x in sequence)
				if (predicate(x))
					return true;

			return false;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static IEnumerable<TResult> Cast<TResult>(System.Collections.IEnumerable enumerable)
		{
			// Items are cast lazily, one at a time during enumeration. An item of the wrong type
			// throws InvalidCastException only when it is reached.
			foreach (var item in enumerable)
				yield return (TResult)item;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string Aggregate(params string[] array)
		{
			StringBuilder sb = new StringBuilder();
			foreach (var i in array)
				sb.Append(i);
			return sb.ToString();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static T GetInstance<T>(ref T item) where T : new()
		{
			if (object.ReferenceEquals(item, null))
				item = new T();
			return item;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static void DisposeSetNull<T>(ref T item) where T : class, IDisposable
		{
			if (!object.ReferenceEquals(item, null))
			{
				item.Dispose();
				item = null;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool IsType(Type type, params string[] assemblyQualifiedTypeNamePrefixes)
		{

			var typeFullName = type.AssemblyQualifiedName;
			bool match = false;
			// The prefixes are checked with an ordinal StartsWith against the assembly-qualified
			// name, and the loop stops at the first hit. An empty prefix list gives false.
			foreach (var item in assemblyQualifiedTypeNamePrefixes)
			{
				match |= typeFullName.StartsWith(item, StringComparison.Ordinal);
				if (match)
					break;
			}
			return match;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string ToDebugString(string value)
		{
			// Environment.NewLine is replaced first. Where it is "\n", each bare newline therefore
			// shows as \r\n rather than \n.
			return value.Replace(Environment.NewLine, "\\r\\n").Replace("\r", "\\r").Replace("\n", "\\n").Replace("\t", "\\t");
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static string FormatMatch(Match m)
		{
			// Joins the whole match with groups 1 and 2 using invariant culture.
			return string.Format(CultureInfo.InvariantCulture, @"{0}{1}{2}", m.Groups[0].Value, m.Groups[1].Value, m.Groups[2].Value);
		}
	}
}
