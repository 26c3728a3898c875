/*
 * Three resource dictionaries specialize PdfContentResourceDictionary for a content stream's font,
 * color space and marked-content properties entries. Each one supplies its entry info, a prefix
 * for naming new items, a conversion from the stored PDF object to the typed item and back, and a
 * validator. The validator returns an error message, or null when the stored object is acceptable.
 * The color space and properties dictionaries add Get overloads that can answer some operands
 * without a resource lookup.
 */
namespace RalsaLin.Office.Pdf.Content
{
	using System;
	using System.Collections.Generic;
	using System.Linq;

	using Colors;
	using Marked;
	using Objects;
	using Text;

	/// <summary>
	/// Font resources are stored as font dictionaries; ConvertItem casts straight to PdfDictionary,
	/// so a value that fails ValidateItemSource would throw there.
	/// </summary>
	internal sealed class PdfBasicFontResourceDictionary : PdfContentResourceDictionary<PdfBasicFont>
	{
		internal PdfBasicFontResourceDictionary(PdfContentResources resources)
			: base(resources, PdfContentResources.FontEntryInfo)
		{ }

		protected override PdfDictionaryEntryInfo EntryInfo
		{
			get { return PdfContentResources.FontEntryInfo; }
		}

		/// <summary>
		/// Every font gets the same prefix whatever the item is.
		/// </summary>
		protected override string GetNamePrefix(PdfBasicFont item)
		{
			return "F";
		}

		private protected override PdfBasicFont ConvertItem(PdfBasicObject value)
		{
			return PdfBasicFont.FromDictionaryInternal((PdfDictionary)value);
		}

		private protected override PdfBasicObject ConvertBackItem(PdfBasicFont item)
		{
			return item.Dictionary;
		}

		/// <summary>
		/// The checks run in order (object type, then the Type entry, then the Subtype entry), and
		/// the first failure's message is returned.
		/// </summary>
		protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
		{
			if (value.ObjectType != PdfBasicObjectType.Dictionary)
			{
				return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key, value.ObjectType.ToPdfString(), PdfValueExtensions.ToPdfString(PdfBasicObjectType.Dictionary));
			}

			PdfDictionary dictionary = (PdfDictionary)value;

			// A missing Type comes back as null, and null compared with Font is unequal, so a
			// missing Type fails the same way as a wrong one.
			PdfObjectType? type = dictionary.GetTypeValue(true, false, PdfObjectType.Font);

			if (type != PdfObjectType.Font)
			{
				return Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key, PdfObjectType.Font);
			}

			PdfObjectType? subtype = dictionary.GetSubtypeValue(true, false, false, PdfBasicFont.expectedSubtypes);

			// Both a null result and the zero enum value count as having no usable subtype, which
			// the message reports as "none".
			if (subtype == null || subtype == 0)
			{
				return Messages.InvalidOperandResourceSubtypeEntry(operandIndex, EntryInfo.Key, "none", PdfBasicFont.expectedSubtypes);
			}

			return null;
		}
	}

	/// <summary>
	/// Color spaces are stored either as a bare name or as an array whose first item names the
	/// color space family.
	/// </summary>
	internal sealed class PdfColorSpaceResourceDictionary : PdfContentResourceDictionary<PdfColorSpace>
	{
		internal PdfColorSpaceResourceDictionary(PdfContentResources resources)
			: base(resources, PdfContentResources.ColorSpaceEntryInfo)
		{ }

		protected override PdfDictionaryEntryInfo EntryInfo
		{
			get { return PdfContentResources.ColorSpaceEntryInfo; }
		}

		protected override string GetNamePrefix(PdfColorSpace item)
		{
			return "CS";
		}

		private protected override PdfColorSpace ConvertItem(PdfBasicObject value)
		{
			return PdfColorSpaces.FromNameOrArray(value);
		}

		private protected override PdfBasicObject ConvertBackItem(PdfColorSpace item)
		{
			return item.NameOrArray;
		}

		protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
		{
			switch (value.ObjectType)
			{
				// A bare name is accepted only if it is one of NameSpacesNames.
				case PdfBasicObjectType.Name:
					if (PdfColorSpaces.NameSpacesNames.Contains((PdfName)value) == false)
					{
						return Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key, RalsaLin.Office.Messages.Join(PdfColorSpaces.NameSpacesNames, ", ", false));
					}
					break;

				// An empty array, or one whose first item is not a name, falls through to the
				// error that lists both name sets.
				case PdfBasicObjectType.Array:
					PdfArray array = (PdfArray)value;

					if (array.Count > 0)
					{
						PdfName spaceName = array[0, PdfColorSpace.NameItemInfo] as PdfName;

						// The first array item may also be one of the bare-name spaces, so arrays
						// are checked against both lists.
						if (spaceName != null && (PdfColorSpaces.ArraySpacesNames.Contains(spaceName) || PdfColorSpaces.NameSpacesNames.Contains(spaceName)))
						{
							return null;
						}
					}

					return Messages.InvalidOperandResourceTypeEntry(operandIndex, EntryInfo.Key, RalsaLin.Office.Messages.Join(PdfColorSpaces.NameSpacesNames.Concat(PdfColorSpaces.ArraySpacesNames), ", ", false));

				default:
					// Anything other than a name or an array is rejected with a type error.
					return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key, value.ObjectType.ToPdfString(), (PdfValueTypes.Name | PdfValueTypes.Array).ToPdfString());
			}

			return null;
		}

		/// <summary>
		/// A name that TryFromName accepts is returned at once with no message. A resource entry
		/// with that same name is then never consulted.
		/// </summary>
		internal PdfColorSpace Get(PdfName name, int operandIndex, out string message)
		{
			PdfColorSpace result;

			if (PdfColorSpaces.TryFromName(name, out result))
			{
				message = null;
				return result;
			}

			return base.Get(name, operandIndex, out message);
		}
	}

	/// <summary>
	/// Marked-content properties are stored as either a dictionary or an array.
	/// </summary>
	internal sealed class PdfContentMarkPropertiesResourceDictionary : PdfContentResourceDictionary<PdfContentMarkProperties>
	{
		internal PdfContentMarkPropertiesResourceDictionary(PdfContentResources resources)
			: base(resources, PdfContentResources.PropertiesEntryInfo)
		{ }

		protected override PdfDictionaryEntryInfo EntryInfo
		{
			get { return PdfContentResources.PropertiesEntryInfo; }
		}

		/// <summary>
		/// A dictionary source gets "MC"; any other source, which after validation can only be an
		/// array, gets "AF".
		/// </summary>
		protected override string GetNamePrefix(PdfContentMarkProperties item)
		{
			return item.source.ObjectType == PdfBasicObjectType.Dictionary
				? "MC"
				: "AF";
		}

		private protected override PdfContentMarkProperties ConvertItem(PdfBasicObject value)
		{
			// The cast to PdfBasicCollection covers both the dictionary and the array forms.
			return PdfContentMarkProperties.FromDictionaryOrArray((PdfBasicCollection)value);
		}

		private protected override PdfBasicObject ConvertBackItem(PdfContentMarkProperties item)
		{
			return item.source;
		}

		protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
		{
			PdfBasicObjectType type = value.ObjectType;

			if (type == PdfBasicObjectType.Dictionary || type == PdfBasicObjectType.Array)
			{
				return null;
			}

			return Messages.InvalidOperandResourceType(operandIndex, EntryInfo.Key, value.ObjectType.ToPdfString(), PdfBasicObjectType.Dictionary.ToPdfString() + " or " + PdfBasicObjectType.Array.ToPdfString());
		}

		/// <summary>
		/// A name operand is looked up in the resources, while an inline dictionary is converted
		/// directly. Any other object type yields null with a null message.
		/// </summary>
		internal PdfContentMarkProperties Get(PdfBasicObject dictionaryOrName, int operandIndex, out string message)
		{
			switch (dictionaryOrName.ObjectType)
			{
				case PdfBasicObjectType.Name:
					return base.Get((PdfName)dictionaryOrName, operandIndex, out message);

				case PdfBasicObjectType.Dictionary:
					message = null;
					return PdfContentMarkProperties.FromDictionaryOrArray((PdfDictionary)dictionaryOrName);
			}

			message = null;
			return null;
		}
	}
}
