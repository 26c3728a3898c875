/*
 * Provides value-equality, hash-combining and name:value text helpers. Equals and SequenceEqual
 * compare through IEquatable<T>, and every GetHashCode overload ends in one polynomial sum over
 * per-field hashes. ToString pairs each name with its value and formats the value through
 * ValueToString and the three-argument ToString.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Text;

namespace External
{
	internal static class RuntimeHelpers
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool Equals<T>(T x, T y) where T : IEquatable<T>
		{
			// The same reference, including two nulls, counts as equal before any null check, so
			// Equals(null, null) returns true.
			if (object.ReferenceEquals(x, y))
				return true;
			// Exactly one null side means not equal, and returning here keeps x.Equals from
			// running on null.
			if (x == null || y == null)
				return false;

			return x.Equals(y);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool SequenceEqual<T>(IList<T> items1, IList<T> items2) where T : IEquatable<T>
		{
			// The same list instance, or two nulls, is equal without a walk. The count check runs
			// first so the loop indexes both lists up to one shared bound.
			if (items1 == items2)
				return true;

			if (items1.Count != items2.Count)
				return false;

			for (int i = 0; i < items1.Count; ++i)
				if (!RuntimeHelpers.Equals<T>(items1[i], items2[i]))
					return false;

			return true;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static int GetHashCode(IEnumerable<int> fieldHashCodes)
		{
			int hashCode = 0;

			int exponent = 0;
			// The hash is the sum of h[i] * 37^i in enumeration order and wraps on overflow. For
			// hashes (1, 2) it is 1*1 + 2*37 = 75, and an empty sequence gives 0.
			foreach (var h in fieldHashCodes)
			{
				unchecked
				{
					hashCode += h * (int)Math.Pow(37, exponent++);
				}
			}

			return hashCode;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static int GetHashCode(params int[] fieldHashCodes)
		{
			return RuntimeHelpers.GetHashCode((IEnumerable<int>)fieldHashCodes);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static int GetHashCode<T>(IEnumerable<T> items)
		{
			return RuntimeHelpers.GetHashCode(SelectHashCodes(items));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static IEnumerable<int> SelectHashCodes<T>(IEnumerable<T> items)
		{
			// A null item contributes 0 instead of calling GetHashCode on null.
			foreach (var item in items)
				yield return object.Equals(item, null) ? 0 : item.GetHashCode();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string ToString(IList<object> nameValuePairs)
		{
			const char nameValueSeparator = ':';

			StringBuilder sb = new StringBuilder();
			// The list is read as name, value, name, value, with i on the value slots, so a
			// trailing unpaired name is dropped. ToString("A", 1, "B", 2) yields "A:1 B:2".
			for (int i = 1; i < nameValuePairs.Count; i += 2)
			{
				sb.Append(nameValuePairs[i - 1]);
				sb.Append(nameValueSeparator);
				// The value reaches Convert.ToString with a null format, so a null value prints as
				// empty text.
				sb.Append(RuntimeHelpers.ValueToString(nameValuePairs[i], null));
				sb.Append(' ');
			}
			// Drops the space left after the last pair. An empty or one-element list returns "".
			if (sb.Length > 0)
				sb.Length--;
			return sb.ToString();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string ToString(params object[] nameValuePairs)
		{
			return RuntimeHelpers.ToString((IList<object>)nameValuePairs);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static string ValueToString(object value, IFormatProvider formatProvider)
		{
			const string format = null;

			if (string.IsNullOrEmpty(format) || value == null || value is string)
				return RuntimeHelpers.ToString(value, format, formatProvider);

			IFormattable formattable = value as IFormattable;
			if (formattable != null)
				return formattable.ToString(format, formatProvider);

			IEnumerable enumerable = value as IEnumerable;
			if (enumerable != null)
			{
				StringBuilder sb = new StringBuilder();
				foreach (var i in enumerable)
				{
					sb.Append(RuntimeHelpers.ValueToString(i, formatProvider));
					sb.Append(',');
				}
				if (sb.Length > 0)
					sb.Length--;

				return sb.ToString();
			}

			return value.ToString();
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static string ToString(object value, string format, IFormatProvider formatProvider)
		{
			if (string.IsNullOrEmpty(format) || string.IsNullOrEmpty(Convert.ToString(value, CultureInfo.InvariantCulture)))
				return Convert.ToString(value, formatProvider);

			IFormattable formattable = value as IFormattable;
			if (formattable != null)
				return formattable.ToString(format, formatProvider);

			return Convert.ToString(value, formatProvider);
		}
	}
}
