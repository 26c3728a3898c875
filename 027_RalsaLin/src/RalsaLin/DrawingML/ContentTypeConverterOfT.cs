/*
 * Builds two lookups for the enum type T from the ContentTypeDescriptionAttribute on each of its
 * fields, using reflection in a constructor that runs once per T through the static Default
 * instance. An array indexed by the enum's integer value answers value-to-content-type questions.
 * A dictionary maps content type strings back to values. Each described field's attribute is also
 * registered, keyed by its primary content type, in the contentTypes table of the non-generic
 * ContentTypeConverter.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace RalsaLin.DrawingML
{
	internal sealed class ContentTypeConverter<T>
	{
		public static readonly ContentTypeConverter<T> Default = new ContentTypeConverter<T>();

		/// <summary>
		/// Indexed by the enum value cast to int, so T's values must run from 0 to the field count
		/// minus one; a field without the attribute leaves a null slot.
		/// </summary>
		private readonly ContentTypeDescriptionAttribute[] enumToAttribute;

		private readonly IDictionary<string, T> stringToEnum;

		private ContentTypeConverter()
		{
			FieldInfo[] fields = ReflectionHelper.GetEnumFields(typeof(T)).ToArray();
			enumToAttribute = new ContentTypeDescriptionAttribute[fields.Length];
			stringToEnum = new Dictionary<string, T>();
			foreach (FieldInfo fieldInfo in fields)
			{
				T value = (T)fieldInfo.GetValue(null);
				ContentTypeDescriptionAttribute attribute = ReflectionHelper.GetAttribute<ContentTypeDescriptionAttribute>(fieldInfo);
				enumToAttribute[(int)(object)value] = attribute;
				if (attribute != null)
				{
					// Dictionary.Add throws if two fields share a string, whether primary or
					// alternative, so every content type must be unique within T.
					stringToEnum.Add(attribute.ContentType, value);
					if (!string.IsNullOrEmpty(attribute.AlternativeContentType))
					{
						stringToEnum.Add(attribute.AlternativeContentType, value);
					}
					ContentTypeConverter.contentTypes.Add(attribute.ContentType, attribute);
				}
			}
		}

		public string GetContentType(T value)
		{
			// A field without the attribute yields null here. An alternative content type is never
			// returned, only the primary one.
			return enumToAttribute[(int)(object)value]?.ContentType;
		}

		public bool ShouldCompress(T value)
		{
			return enumToAttribute[(int)(object)value].ShouldCompress;
		}

		public T GetEnumValue(string contentType)
		{
			// Null, empty and unrecognised strings all fall back to default(T), the enum's zero
			// value.
			if (string.IsNullOrEmpty(contentType))
			{
				return default(T);
			}
			if (!stringToEnum.TryGetValue(contentType, out T value))
			{
				return default(T);
			}
			return value;
		}
	}
}
