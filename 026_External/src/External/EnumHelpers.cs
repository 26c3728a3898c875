using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;

namespace External
{
	/// <summary>
	/// Provides static helpers for <see cref="Enum"/> types.
	/// </summary>
	/// <preliminary/>
	internal static class EnumHelpers
	{
		/// <summary>
		/// Holds the selector so that a method group can be passed to ToDictionary as the element
		/// selector.
		/// </summary>
		sealed class AttributeValueSelector<TEnum, TAttribute, TValue>
			where TAttribute : Attribute
		{
			[SuppressMessage("Microsoft.Performance", "CA1822:MarkMembersAsStatic")]
			public Func<TAttribute, TValue> selector;
			public TValue SelectValue(FieldInfo field)
			{
				// Returns the single TAttribute applied to the field. Attribute.GetCustomAttribute
				// throws if the attribute is applied more than once.
				return this.selector(((TAttribute)Attribute.GetCustomAttribute(field, typeof(TAttribute))));
			}
		}
		/// <summary>
		/// Creates a new dictionary that contains selected values corresponding to attributes of each field of specified <typeparamref name="TEnum"/> type.
		/// </summary>
		public static IDictionary<TEnum, TValue> ToAttributeValueDictionary<TEnum, TAttribute, TValue>(Func<TAttribute, TValue> selector, bool skipDuplicates)
			where TAttribute : Attribute
		{
			var c = new AttributeValueSelector<TEnum, TAttribute, TValue>();
			c.selector = selector;
			// Only public static fields, which are the enum members, that carry TAttribute are
			// included.
			IEnumerable<FieldInfo> fields = typeof(TEnum).GetFields(BindingFlags.Public | BindingFlags.Static).Where(IsAttributeDefined<TEnum, TAttribute, TValue>);
			if (skipDuplicates)
				fields = fields.GroupBy<FieldInfo, TEnum>(GetFieldValue<TEnum, TAttribute, TValue>, new EnumComparer<TEnum>()).Select(g => g.First());
			return fields.ToDictionary<FieldInfo, TEnum, TValue>(GetFieldValue<TEnum, TAttribute, TValue>, c.SelectValue, skipDuplicates ? new EnumComparer<TEnum>() : null);
		}

		/// <summary>
		/// Creates a new dictionary that contains selected values corresponding to attributes of each field of specified <typeparamref name="TEnum"/> type.
		/// </summary>
		public static IDictionary<TEnum, TValue> ToAttributeValueDictionary<TEnum, TAttribute, TValue>(Func<TAttribute, TValue> selector)
			where TAttribute : Attribute
		{
			// Without skipDuplicates, ToDictionary throws ArgumentException when two members share
			// a value (aliases).
			return ToAttributeValueDictionary<TEnum, TAttribute, TValue>(selector, false);
		}

		/// <summary>
		/// Creates a new dictionary that contains selected values corresponding to attributes of each field of specified <typeparamref name="TEnum"/> type.
		/// </summary>
		public static IDictionary<TEnum, TAttribute> ToAttributeDictionary<TEnum, TAttribute>()
			where TAttribute : Attribute
		{
			return ToAttributeValueDictionary<TEnum, TAttribute, TAttribute>(SelectAttribute<TEnum, TAttribute>);
		}

		/// <summary>
		/// Creates a new dictionary that contains selected values corresponding to attributes of each field of specified <typeparamref name="TEnum"/> type.
		/// </summary>
		public static IDictionary<TEnum, string> ToDescriptionDictionary<TEnum>(bool skipDuplicates)
		{
			return ToAttributeValueDictionary<TEnum, DescriptionAttribute, string>(SelectDescription<TEnum>, skipDuplicates);
		}

		/// <summary>
		/// Creates a new dictionary that contains selected values corresponding to attributes of each field of specified <typeparamref name="TEnum"/> type.
		/// </summary>
		public static IDictionary<TEnum, string> ToDescriptionDictionary<TEnum>()
		{
			return ToDescriptionDictionary<TEnum>(false);
		}

		static bool IsAttributeDefined<TEnum, TAttribute, TValue>(FieldInfo field)
			where TAttribute : Attribute
		{
			// Inherited attributes are not considered.
			return field.IsDefined(typeof(TAttribute), false);
		}
		static TEnum GetFieldValue<TEnum, TAttribute, TValue>(FieldInfo field)
			where TAttribute : Attribute
		{
			// Boxes the member's value; the cast unboxes it to TEnum.
			return (TEnum)field.GetValue(null);
		}
		static TAttribute SelectAttribute<TEnum, TAttribute>(TAttribute attr) where TAttribute : Attribute
		{
			return attr;
		}
		static string SelectDescription<TEnum>(DescriptionAttribute attr)
		{
			return attr.Description;
		}
	}
}
