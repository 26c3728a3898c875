using System;
using System.Collections.Generic;
using System.Text;
using Activator = System.Activator;
using Convert = System.Convert;
using FormattableString = System.FormattableString;
using Math = System.Math;
using IFormattable = System.IFormattable;

namespace RalsaLin
{
	/// <summary>
	/// Provides convenience methods for working with <see cref="RuntimeHelpers"/>.
	/// </summary>
	internal static class RuntimeHelper
	{
		private const double DoubleEqualityEpsilon = 1e-9;

		#region Low-level equality methods

		/// <summary>
		/// Determines whether the given scalar values are equal.
		/// </summary>
		/// <typeparam name="T">The scalar type convertible to <see cref="IEquatable{T}"/></typeparam>
		/// <param name="x">The first value to compare.</param>
		/// <param name="y">The second value to compare.</param>
		/// <returns><c>true</c> if the specified values are equal; otherwise, <c>false</c>.</returns>
		public static bool Equals<T>(T x, T y) where T : IEquatable<T>
		{
			// If y is null, x.Equals(y) is called and throws when x is also null and not the same
			// reference, which cannot happen because ReferenceEquals already returned true for two
			// nulls.
			return ReferenceEquals(x, y) || (y != null ? y.Equals(x) : x.Equals(y));
		}

		/// <summary>
		/// Determines whether two specified sequences of items are deeply equal.
		/// </summary>
		/// <typeparam name="T">The type of the items, which implements <see cref="IEquatable{T}"/> too.</typeparam>
		/// <param name="items1">The first sequence of items to compare.</param>
		/// <param name="items2">The second sequence of items to compare.</param>
		/// <returns><c>true</c> if the two items are deeply equal; otherwise, <c>false</c>.</returns>
		public static bool SequenceEqual<T>(IList<T> items1, IList<T> items2)
			where T : IEquatable<T>
		{
			if (ReferenceEquals(items1, items2))
			{
				return true;
			}
			else if (items1 == null || items2 == null)
			{
				return false;
			}
			else if (items1.Count != items2.Count)
			{
				return false;
			}

			// Both sequences have the same length.
			for (int i = 0; i < items1.Count; i++)
			{
				// Elements are compared by position with the generic Equals above, so order
				// matters.
				if (!Equals(items1[i], items2[i]))
				{
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// Combines field hash codes, each weighted by a power of 37 by its position (for the
		/// tuples of External).
		/// </summary>
		public static int GetHashCode(IEnumerable<int> fieldHashCodes)
		{
			// Weights each field hash by a power of 37 by position, so field order matters: hashes
			// 3 and 5 give 3*1 + 5*37 = 188, while 5 and 3 give 116.
			int hashCode = 0;

			int exponent = 0;
			foreach (var h in fieldHashCodes)
			{
				unchecked
				{
					hashCode += h * (int)Math.Pow(37, exponent++);
				}
			}

			return hashCode;
		}

		public static int GetHashCode(params int[] fieldHashCodes)
		{
			return GetHashCode((IEnumerable<int>)fieldHashCodes);
		}

		#endregion Low-level equality methods

		#region Approximate equality and comparison methods

		public static bool EqualsApprox(this double @this, double other, double epsilon)
		{
			return @this.CompareToApprox(other, epsilon) == 0;
		}

		public static bool EqualsApprox(this double @this, double other, int digits)
		{
			return @this.CompareToApprox(other, digits) == 0;
		}
		public static bool EqualsApprox(this double @this, double other)
		{
			return @this.CompareToApprox(other) == 0;
		}

		/// <summary>
		/// Two nulls are equal, while null and any value are not equal.
		/// </summary>
		public static bool EqualsApprox(this double? @this, double? other)
		{
			return @this.HasValue
				? other.HasValue && @this.Value.EqualsApprox(other.Value)
				: !other.HasValue;
		}

		public static int CompareToApprox(this double @this, double other, double epsilon)
		{
			double diff = @this - other;
			// Differences of exactly epsilon count as equal; for example 1.0 and 1.0000001 with
			// the default tolerance of 1e-7 compare as 0.
			if (diff < -epsilon) return -1;
			if (diff > epsilon) return 1;
			return 0;
		}

		public static int CompareToApprox(this double @this, double other, int digits)
		{
			// The number of digits becomes a tolerance of 10^-digits, so 3 digits means 0.001.
			return @this.CompareToApprox(other, Math.Pow(10, -digits));
		}

		public static int CompareToApprox(this double @this, double other)
		{
			return @this.CompareToApprox(other, 1e-7);
		}

		#endregion Approximate equality and comparison methods

		#region Structural equality methods

		/// <summary>
		/// Determines whether the specified values have the same structure.
		/// </summary>
		/// <typeparam name="T">Type of values to compare.</typeparam>
		/// <param name="first">The first value to compare.</param>
		/// <param name="second">The second value to compare.</param>
		/// <returns><c>true</c> if the values have the same structure; otherwise, <c>false</c>.</returns>
		/// <remarks>The two values have the same structure if they are equal.</remarks>
		public static bool StructuralEquals<T>(T first, T second)
			where T : IEquatable<T>
		{
			// Unlike Equals above, two nulls are equal and one null gives false without calling
			// Equals.
			return ReferenceEquals(first, second) || (first != null && second != null && first.Equals(second));
		}

		/// <summary>
		/// Determines whether the specified collections have the same structure.
		/// </summary>
		/// <typeparam name="T">Type of items to compare.</typeparam>
		/// <param name="first">The first collection to compare.</param>
		/// <param name="second">The second collection to compare.</param>
		/// <returns><c>true</c> if the values have the same structure; otherwise, <c>false</c>.</returns>
		/// <remarks>The two values have the same structure if they are null or their elements are null or equal.</remarks>
		public static bool StructuralEquals<T>(this ICollection<T> first, ICollection<T> second)
			where T : IEquatable<T>
		{
			return ReferenceEquals(first, second) || (first != null && second != null && first.StructuralEqualsInternal(second));
		}

		private static bool StructuralEqualsInternal<T>(this ICollection<T> first, ICollection<T> second)
			where T : IEquatable<T>
		{
			if (first.Count != second.Count)
			{
				return false;
			}
			var enumerator1 = first.GetEnumerator();
			var enumerator2 = second.GetEnumerator();
			// The non-short-circuit & advances both enumerators on every step; the counts were
			// already checked to be equal, so they finish together.
			while (enumerator1.MoveNext() & enumerator2.MoveNext())
			{
				if (!StructuralEquals(enumerator1.Current, enumerator2.Current))
				{
					return false;
				}
			}

			return true;
		}

		#endregion Structural equality methods

		#region Data management

		/// <summary>
		/// Returns the specified value of the given data member.
		/// </summary>
		/// <typeparam name="TData">The type of the data holder.</typeparam>
		/// <typeparam name="TValue">The type of the data the get.</typeparam>
		/// <param name="data">The data holder where the get is actually done in case the structure was initialized.</param>
		/// <param name="func">The function associated with the data, which does the actual get operation.</param>
		/// <param name="defaultValue">The operation specified default value to be returned in case <paramref name="data"/> is not initialized.</param>
		/// <returns>The specified value of the given data member.</returns>
		public static TValue GetData<TData, TValue>(TData data, Func<TData, TValue> func, TValue defaultValue)
		{
			return data == null ? defaultValue : func(data);
		}

		/// <summary>
		/// Sets the specified value of the given data holder of data members.
		/// </summary>
		/// <typeparam name="TData">The type of the data holder.</typeparam>
		/// <typeparam name="TValue">The type of the data the set.</typeparam>
		/// <param name="field">The data holder where the set is actually done in case the structure was initialized.</param>
		/// <param name="action">The action associated with the data, which does the actual set operation.</param>
		/// <param name="value">The value to be set.</param>
		/// <param name="isDefaultValue">
		/// The specific condition which tells whether the value to be set represents a default value.
		/// For this condition there's no need to initialize the given <paramref name="field"/> until  non default value of any data member is set.
		/// </param>
		public static void SetData<TData, TValue>(ref TData field, Action<TData, TValue> action, TValue value, bool isDefaultValue)
			where TData : class, IIsEmpty, new()
		{
			if (isDefaultValue)
			{
				// Setting a default value never creates the holder.
				if (field == null) return;

				action(field, value);
				if (field.IsEmpty)
				{
					// The holder is dropped once every member is back to its default, so an
					// all-default holder is stored as null.
					field = null;
				}
			}
			else
			{
				if (field == null)
				{
					// The holder is created only when a non-default value is first set.
					field = new TData();
				}

				action(field, value);
			}
		}

		/// <summary>
		/// Sets the specified value of the given data holder of data members.
		/// </summary>
		/// <typeparam name="TData">The type of the data holder.</typeparam>
		/// <typeparam name="TValue">The type of the data the set.</typeparam>
		/// <param name="property">The data holder where the set is actually done in case the structure was initialized.</param>
		/// <param name="action">The action associated with the data, which does the actual set operation.</param>
		/// <param name="value">The value to be set.</param>
		/// <param name="isDefaultValue">
		/// The specific condition which tells whether the value to be set represents a default value.
		/// For this condition there's no need to initialize the given <paramref name="property"/> until  non default value of any data member is set.
		/// </param>
		/// <returns>The data holder after the value has been set.</returns>
		public static TData SetData<TData, TValue>(TData property, Action<TData, TValue> action, TValue value, bool isDefaultValue)
			where TData : class, IIsEmpty, new()
		{
			SetData(ref property, action, value, isDefaultValue);
			return property;
		}

		#endregion Data management

		/// <summary>
		/// Returns a <see cref="string"/> that contains sequence of value types' and names' pairs.
		/// </summary>
		/// <param name="nameValuePairs">Values' names and values.</param>
		/// <returns>The formatted string.</returns>
		/// <example>
		/// RuntimeHelper.ToString("Val1", Val1, "Val2", Val2); //  Name = "Val1", Size = 123
		/// </example>
		public static string ToString(IList<object> nameValuePairs)
		{
			StringBuilder builder = new StringBuilder();
			// Items are read as name, value pairs, so an odd count throws when the last value is
			// accessed, and every even item must be a string.
			for (int index = 0; index < nameValuePairs.Count; index += 2)
			{
				builder.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "{0} = {1}, ", (string)nameValuePairs[index], ValueToString(nameValuePairs[index + 1], System.Globalization.CultureInfo.InvariantCulture));
			}

			// remove trailing ", "
			if (builder.Length > 0) builder.Length -= 2;

			return builder.ToString();
		}

		/// <summary>
		/// Returns a <see cref="string"/> that contains sequence of value types' and names' pairs.
		/// </summary>
		/// <param name="nameValuePairs">Values' names and values.</param>
		/// <returns>The formatted string.</returns>
		/// <example>
		/// RuntimeHelper.ToString("Val1", Val1, "Val2", Val2); //  Name = "Val1", Size = 123
		/// </example>
		public static string ToString(params object[] nameValuePairs)
		{
			return ToString((IList<object>)nameValuePairs);
		}

		private static string ValueToString(object value, IFormatProvider formatProvider)
		{
			switch (Convert.GetTypeCode(value))
			{
				case TypeCode.Empty: return "null";
				case TypeCode.String: return "\"" + (string)value + "\"";
				case TypeCode.Single:
				case TypeCode.Double:
				// Floating-point and decimal values use the "F" format with the invariant culture,
				// for example 1.5 gives "1.50".
				case TypeCode.Decimal: return ToString(value, "F", formatProvider);
				case TypeCode.Object:
					StringBuilder builder = new StringBuilder();
					System.Collections.IEnumerable values = value as System.Collections.IEnumerable;
					if (values != null)
					{
						builder.Append('[');
						foreach (object item in values)
							builder.Append(ValueToString(item, formatProvider)).Append(", ");
						// remove trailing ", "
						if (builder.Length > 1) builder.Length -= 2;
						builder.Append(']');
					}
					else
					{
						// Doubled braces print literal braces, so a non-enumerable object shows as
						// "{value}".
						builder.AppendFormat(formatProvider, "{{{0}}}", value);
					}
					return builder.ToString();
				default: return ToString(value, null, formatProvider);
			}
		}

		private static string ToString(object value, string format, IFormatProvider formatProvider)
		{
			IFormattable formattable = value as IFormattable;
			return (formattable != null) ? formattable.ToString(format, formatProvider) : value?.ToString();
		}

		#region Refactoring candidate

		public static bool Equals(double value1, double value2)
		{
			// Uses a strict comparison with 1e-9, unlike EqualsApprox, which uses an inclusive
			// comparison with 1e-7.
			return Math.Abs(value1 - value2) < DoubleEqualityEpsilon;
		}

		public static bool Equals(double? value1, double? value2)
		{
			if (!value1.HasValue)
			{
				return !value2.HasValue;
			}
			else if (!value2.HasValue)
			{
				return false;
			}

			// Both values have values.
			return Equals(value1.Value, value2.Value);
		}

		#endregion

	}
}
