/*
 * Holds exception message text: constant strings for fixed messages, and static methods that fill
 * placeholders through Format. Format applies the shared FormatProvider. Join turns several values
 * into readable text for the messages that take a list, and it rents its builder from
 * StringBuilderCache. The class is abstract and holds only static members, so it cannot be
 * instantiated directly.
 */
using System;
using System.Linq;
using System.Collections.Generic;

namespace RalsaLin
{
	internal abstract class Messages
	{
		/// <summary>
		/// Left null, so string.Format falls back to the current thread's culture when it formats
		/// numbers and dates in the messages.
		/// </summary>
		public static readonly IFormatProvider FormatProvider = null;

		/// <summary>
		/// Converts each value with ToString, then picks a shape by count. None gives an empty
		/// string and one gives that value. With and left null, all values are joined by separator.
		/// Otherwise the last value is set off by " and " or " or ". For example, a, b, c with and
		/// false gives "a, b or c", and two values give "a or b" because the middle loop does not
		/// run.
		/// </summary>
		public static string Join(System.Collections.IEnumerable values, string separator = ", ", bool? and = null)
		{
			string[] v = values.Cast<object>().Select(obj => obj.ToString()).ToArray();
			switch (v.Length)
			{
				case 0: return string.Empty;
				case 1: return v[0];
				default:
					if (!and.HasValue)
					{
						return string.Join(separator, v);
					}

					// The builder comes from the thread-static cache and goes back through
					// ReleaseAndToString, which caches it again before ToString reads it, so
					// nothing else on this thread may acquire it in between.
					System.Text.StringBuilder builder = StringBuilderCache.Acquire(16);
					builder.Append(v[0]);
					for (int i = 1; i < v.Length - 1; i++)
					{
						builder.Append(separator).Append(v[i]);
					}
					builder.Append(and == true ? " and " : " or " ).Append(v[v.Length - 1]);
					return StringBuilderCache.ReleaseAndToString(builder);
			}
		}

		/// <summary>
		/// Passes args through as the params array, so a format that uses {0} and {1} needs at
		/// least two arguments, or string.Format throws FormatException.
		/// </summary>
		public static string Format(string format, params object[] args)
		{
			return string.Format(FormatProvider, format, args);
		}

		#region Public messages

		public const string ArgumentNullOrEmpty = "Argument cannot be null or empty.";

		public const string ArgumentIsZero = "Argument is zero.";
		public const string ArgumentLessThanOrEqualZero = "Argument is less than or equal to zero.";
		public const string ArgumentLessThanZero = "Argument is less than zero.";

		public const string ArgumentArrayNotEnoughCapacity = "Argument does not have enough capacity from the associated starting index to the end of the array.";
		public const string CantModifyReadOnlyDictionary = "Can't modify read-only dictionary.";
		/// <summary>
		/// The doubled backslashes keep the message showing \v, \r and \n as two-character text
		/// rather than as the control characters themselves.
		/// </summary>
		public const string InvalidRunText = "Text should not contain characters '\\v', '\\r' and '\\n'. Character '\\v' represents a line break and a TextLineBreak instance should be added instead. Characters '\\r' and '\\n' represent a paragraph break and a TextParagraph instance should be added instead.";

		public const string ItemAlreadyContained = "Item is already contained in some collection. Remove it from that collection first.";
		public const string StreamIsNotReadable = "Stream is not readable.";
		public const string UnknownPictureContentType = "Picture content type cannot be unknown.";

		public static string ArgumentCharacterOutOfRange(object minCharInclusive, object maxCharInclusive)
		{
			return Format("Argument's character must be between {0} and {1} (inclusive).", minCharInclusive, maxCharInclusive);
		}

		public static string ArgumentLengthLessThan(object minLength)
		{
			return Format("Argument's length is less than {0}.", minLength);

		}

		public static string ArgumentLessThan(object value)
		{
			return Format("Argument is less than {0}.", value);
		}

		public static string ArgumentMustBeGreater(object value)
		{
			return Format("Argument must be greater than {0}.", value);
		}

		public static string ArgumentMustBeGreaterOrEqual(object value)
		{
			return Format("Argument must be greater than or equal to {0}.", value);
		}

		public static string ArgumentMustBeOneOfTheFollowing(params object[] expectedValues)
		{
			// Joins the alternatives with " or ", so the values 1, 2, 3 produce "Argument must be
			// one of the following values: 1, 2 or 3."
			return Format("Argument must be one of the following values: {0}.", Join(expectedValues, ", " , false));
		}

		public static string ArgumentMustBeValue(object expectedValue)
		{
			return Format("Argument must be {0}.", expectedValue);
		}

		public static string ArgumentCannotBeValue(object actualValue)
		{
			return Format("Argument cannot be {0}.", actualValue);
		}

		public static string ArgumentOutOfRange(object minInclusive, object maxInclusive)
		{
			return Format("Argument must be between {0} and {1} (inclusive).", minInclusive, maxInclusive);
		}

		public static string CollectionDuplicateKey(object key)
		{
			return Format("'{0}' key already exists in the collection.", key);
		}

		public static string InvalidNonWpfFileExtension(string extension)
		{
			return Format("File extension '{0}' is supported only on WPF platforms (Windows OS).", extension);
		}

		public static string PropertyCannotBeNegative(string propertyName)
		{
			return Format("'{0}' property value must be greater than or equal to zero.", propertyName);
		}

		public static string PropertyIsImmutable(string propertyName, string typeName)
		{
			return Format("The '{0}' property of the '{1}' type cannot be changed after it has been set.", propertyName, typeName);
		}

		public static string PropertyMustBeGreaterThanZero(string propertyName)
		{
			return Format("'{0}' property value must be greater than zero.", propertyName);
		}

		public static string PropertyValueCannotBeNaN(string propertyName)
		{
			return Format("'{0}' property value cannot be NaN.", propertyName);
		}

		public static string InvalidListBulletType(object value, object property)
		{
			return Format("Value {0} is not supported. Set {1} property instead.", value, property);
		}

		public static string InvalidTwoPropertyRelation(object property1, object property2, object value)
		{
			return Format("Property '{0}' can be set only if property '{1}' is {2}.", property1, property2, value);
		}

		public static string UnsupportedPictureContentType(object contentType)
		{
			return Format("Picture content type '{0}' is not supported when exporting to the requested file format.", contentType);
		}

		public static string DerivedClassMustOverride(Type baseType, params string[] memberDescriptions)
		{
			// Joins the member descriptions with " and ", so two descriptions A and B read "must
			// override A and B."
			return Format("Class deriving from '{0}' must override {1}.", baseType, Join(memberDescriptions, ", ", true));
		}

		#endregion Public messages

		#region Private messages

		public const string ArrayBadRank = "Input array is not a valid rank.";
		public const string ObjectIsReadOnly = "The object is marked 'Read Only'.";
		public const string UriNotAbsolute = "URI must be absolute.";
		public const string CollectionOrderedIndexSetOrInsertNotSupported = "Collection is ordered so index based set or insert operations are not supported.";

		#endregion Private messages
	}
}
