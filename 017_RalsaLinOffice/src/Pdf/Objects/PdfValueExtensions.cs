/*
 * Helpers that turn PDF value type flags and object types into readable names, read typed entries
 * out of dictionaries and arrays with required-entry checks, and convert between a few value
 * kinds. The flag table orderedValueTypes and the name table orderedValueTypeNames run in
 * parallel, and both are indexed by a PdfBasicObjectType's numeric value, so the enum order must
 * match them. Conversion looks up the source object's type in conversionMappings and applies the
 * first converter whose target type the flags allow.
 */
namespace RalsaLin.Office.Pdf.Objects
{
	#region Using Directives

	using System;
	using System.Collections.Generic;
	using System.Linq;

	#endregion Using Directives

	// 実装上の注意
	// ┌───────────────────────────────────────────────────────────────────────┐
	// │                 このファイルの実装を変更する場合は、                  │
	// │                    関連ファイルを変更の要否を検討し、                 │
	// │                    必要があれば合わせて変更してください。            │
	// │                                                                       │
	// │  [関連ファイル]                                                       │
	// │    なし。                                                             │
	// │                                                                       │
	// └───────────────────────────────────────────────────────────────────────┘
	internal static class PdfValueExtensions
	{
		#region 型

		/// <summary>
		/// Index i holds the flag for the object type whose numeric value is i, matching the name
		/// at the same index in orderedValueTypeNames.
		/// </summary>
		private static readonly PdfValueTypes[] orderedValueTypes =
		{
			PdfValueTypes.Null,
			PdfValueTypes.Boolean,
			PdfValueTypes.Number,
			PdfValueTypes.Name,
			PdfValueTypes.String,
			PdfValueTypes.Array,
			PdfValueTypes.Dictionary,
			PdfValueTypes.Stream
		};

		#endregion 型

		#region フィールド

		/// <summary>
		/// Holds one more name than the flag table, "indirect", which GetTypeNames never reaches
		/// and which is returned only by ToPdfString on an object type.
		/// </summary>
		private static readonly string[] orderedValueTypeNames =
		{
			"null",
			"boolean",
			"number",
			"name",
			"string",
			"array",
			"dictionary",
			"stream",
			"indirect"
		};

		/// <summary>
		/// Keyed by concrete runtime type; types not listed are resolved through their base types
		/// in ToPdfString.
		/// </summary>
		private static readonly IDictionary<Type, string> typeNames =
			new Dictionary<Type, string> {
				{ PdfBasicObject.Null.GetType(), "null" },
				{ typeof(PdfBoolean), "boolean" },
				{ typeof(PdfNumber), "number" },
				{ typeof(PdfInteger), "integer" },
				{ typeof(PdfName), "name" },
				{ typeof(PdfString), "string" },
				{ typeof(PdfArray), "array" },
				{ typeof(PdfDictionary), "dictionary" },
				{ typeof(PdfStream), "stream" },
				{ typeof(PdfIndirectObject), "indirect" }
			};

		/// <summary>
		/// Only name-to-string and string-to-name conversions exist. Every other source type maps
		/// to an empty table, so ConvertFrom returns null for it.
		/// </summary>
		private static Dictionary<PdfBasicObjectType, Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>> conversionMappings =
			new Dictionary<PdfBasicObjectType, Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>>
			{
				{
					PdfBasicObjectType.Null,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>()
				},
				{
					PdfBasicObjectType.Boolean,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>()
				},
				{
					PdfBasicObjectType.Number,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>()
				},
				{
					PdfBasicObjectType.Name,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>
					{
						{ PdfBasicObjectType.String, (obj) => { return PdfString.Create(((PdfName) obj).ToString()); } }
					}
				},
				{
					PdfBasicObjectType.String,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>
					{
						{ PdfBasicObjectType.Name, (obj) => { return PdfName.Create(((PdfString) obj).Value); } }
					}
				},
				{
					PdfBasicObjectType.Array,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>()
				},
				{
					PdfBasicObjectType.Dictionary,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>()
				},
				{
					PdfBasicObjectType.Stream,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>()
				},
				{
					PdfBasicObjectType.IndirectObject,
					new Dictionary<PdfBasicObjectType, Func<PdfBasicObject, PdfBasicObject>>()
				}
			};

		#endregion フィールド

		#region パブリック メソッド

		/// <summary>
		/// Walks from the given type up its base types and returns the first mapped name, or null
		/// when none of them is mapped.
		/// </summary>
		public static string ToPdfString(Type type)
		{
			string name;
			do
			{
				if (typeNames.TryGetValue(type, out name))
					break;
			} while ((type = type.BaseType) != null);
			return name;
		}

		public static string ToPdfString(this PdfBasicObjectType objectType)
		{
			return orderedValueTypeNames[(int) objectType];
		}

		public static string ToPdfString(this PdfValueTypes valueTypes)
		{
			var orderedValueTypeNames = GetTypeNames(valueTypes).ToArray();
			// For flags Number, Name and String this yields "number, name or string". A single
			// flag gives its bare name, and no flags give an empty string.
			return orderedValueTypeNames.Length switch
			{
				0 => string.Empty,
				1 => orderedValueTypeNames[0],
				_ => string.Join(", ", orderedValueTypeNames, 0, orderedValueTypeNames.Length - 1)
				           + " or " + orderedValueTypeNames[orderedValueTypeNames.Length - 1],
			};
		}

		/// <summary>
		/// A null dictionary counts as a missing entry: it throws only when the entry is marked
		/// Required, and otherwise returns null.
		/// </summary>
		public static PdfBasicObject GetValue(this PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo)
		{
			if (dictionary == null)
			{
				if (entryInfo.Options.HasOption(PdfValueOptions.Required))
					throw new InvalidPdfDictionaryEntryException("Dictionary is null.", entryInfo, dictionary, null);
				return null;
			}
			return dictionary[entryInfo];
		}

		public static T GetValue<T>(this PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo)
			where T : PdfBasicObject
		{
			var obj = dictionary.GetValue(entryInfo);
			if (obj is T result)
				return result;
			// A value of the wrong type throws an exception that names the expected type, while a
			// missing value returns null.
			if (obj is not null)
				throw new InvalidPdfDictionaryEntryException(Messages.PdfDictionaryEntryValueIsNotOfType(ToPdfString(typeof(T))), entryInfo, dictionary, dictionary.GetValue(entryInfo));
			return null;
		}

		/// <summary>
		/// Follows the same null and Required rules as the dictionary form, with index choosing the
		/// item.
		/// </summary>
		public static PdfBasicObject GetValue(this PdfArray array, int index, PdfArrayItemInfo itemInfo)
		{
			if (array == null)
			{
				if (itemInfo.Options.HasOption(PdfValueOptions.Required))
					throw new InvalidPdfArrayItemException("Array is null.", itemInfo, array, index, null);
				return null;
			}
			return array[index, itemInfo];
		}

		public static T GetValue<T>(this PdfArray array, int index, PdfArrayItemInfo itemInfo)
			where T : PdfBasicObject
		{
			var obj = array.GetValue(index, itemInfo);
			if (obj is T result)
				return result;
			if (obj is not null)
				throw new InvalidPdfArrayItemException(Messages.PdfArrayItemIsNotOfType(ToPdfString(typeof(T))), itemInfo, array, index, array.GetValue(index, itemInfo));
			return null;
		}

		/// <summary>
		/// Treats a C# null, a PDF null object and an indirect object whose value is a PDF null all
		/// as null; only one level of indirection is followed.
		/// </summary>
		public static bool IsNull(this PdfBasicObject obj)
		{
			return obj == null || obj.IsNull || (obj.IsIndirect && ((PdfIndirectObject) obj).Value.IsNull);
		}

		/// <summary>
		/// Tests whether the flag paired with objectType in orderedValueTypes is set in valueTypes.
		/// </summary>
		public static bool HasType(this PdfValueTypes valueTypes, PdfBasicObjectType objectType)
		{
			return (valueTypes & orderedValueTypes[(int) objectType]) != 0;
		}

		/// <summary>
		/// True when any bit of option is set, so a combined option matches as soon as one of its
		/// parts is present.
		/// </summary>
		public static bool HasOption(this PdfValueOptions valueOptions, PdfValueOptions option)
		{
			return (valueOptions & option) != 0;
		}

		#endregion パブリック メソッド

		#region プライベート メソッド

		private static IEnumerable<string> GetTypeNames(this PdfValueTypes valueTypes)
		{
			for (int i = 0; i < orderedValueTypes.Length; i++)
			{
				if ((valueTypes & orderedValueTypes[i]) != default)
					yield return orderedValueTypeNames[i];
			}
		}

		/// <summary>
		/// Yields each object type whose flag is set, in numeric order, which is the order
		/// ConvertFrom tries targets in.
		/// </summary>
		public static IEnumerable<PdfBasicObjectType> GetObjectTypes(this PdfValueTypes valueTypes)
		{
			for (var i = 0; i < orderedValueTypes.Length; i++)
			{
				var objectType = (PdfBasicObjectType)i;
				if (valueTypes.HasType(objectType))
					yield return objectType;
			}
		}

		/// <summary>
		/// Success means a converter was found and produced a non-null result.
		/// </summary>
		public static bool TryConvertFrom(this PdfValueTypes valueTypes, PdfBasicObject pdfBasicObject, out PdfBasicObject result)
		{
			result = valueTypes.ConvertFrom(pdfBasicObject);
			return result != null;
		}

		/// <summary>
		/// For a name source with String allowed, this returns a PDF string holding the name's
		/// text. When the source type is unmapped or no allowed target has a converter, it returns
		/// null.
		/// </summary>
		public static PdfBasicObject ConvertFrom(this PdfValueTypes valueTypes, PdfBasicObject pdfBasicObject)
		{
			if (!conversionMappings.TryGetValue(pdfBasicObject.ObjectType, out var dest))
				return null;
			foreach (var objectType in valueTypes.GetObjectTypes())
			{
				if (dest.TryGetValue(objectType, out var convert))
					return convert(pdfBasicObject);
			}
			return null;
		}
		#endregion プライベート メソッド
	}
}
