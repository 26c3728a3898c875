/*
 * Reads and writes pattern resources. Entries arrive as dictionaries or streams, are checked for
 * type and a pattern Type entry, and become PdfPattern objects; on the way back they go out as the
 * pattern's stream or its dictionary. New resource names get the prefix P.
 */
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Objects;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content 
{
	internal sealed class PdfPatternResourceDictionary : PdfContentResourceDictionary<PdfPattern>
	{
		internal PdfPatternResourceDictionary(PdfContentResources resources) : base(resources, PdfContentResources.PatternEntryInfo)
		{
			return;
		}

		protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.PatternEntryInfo;

		protected override string GetNamePrefix(PdfPattern item) => "P";

		private protected override PdfPattern ConvertItem(PdfBasicObject value)
		{
			// Stream-based patterns keep their entries in the stream's dictionary; any other value
			// is cast straight to a dictionary.
			PdfDictionary dictionary = value.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)value).Dictionary : (PdfDictionary)value;
			return PdfPattern.FromDictionary(dictionary);
		}

		private protected override PdfBasicObject ConvertBackItem(PdfPattern item) => item.Dictionary.StreamOrSelf;

		/// <summary>
		/// Returns null when the value is accepted, otherwise the error message for the operand at
		/// operandIndex.
		/// </summary>
		protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
		{
			switch (value.ObjectType)
			{
				case PdfBasicObjectType.Dictionary:
				case PdfBasicObjectType.Stream:
					break;
				default:
					return Messages.InvalidOperandResourceType(operandIndex, this.EntryInfo.Key, value.ObjectType.ToPdfString(), (PdfValueTypes.Dictionary | PdfValueTypes.Stream).ToPdfString());
			}
			PdfDictionary dictionary = value.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)value).Dictionary : (PdfDictionary)value;
			// Only a Type value equal to the enum default or to Pattern passes; any other value,
			// or none, gives the Type-entry error.
			PdfObjectType? typeValue = dictionary.GetTypeValue(false, false, PdfObjectType.Pattern);
			if (typeValue.HasValue)
			{
				switch (typeValue.GetValueOrDefault())
				{
					case default(PdfObjectType):
					case PdfObjectType.Pattern:
						return null;
				}
			}
			return Messages.InvalidOperandResourceTypeEntry(operandIndex, this.EntryInfo.Key, PdfObjectType.Pattern);
		}
	}
}
