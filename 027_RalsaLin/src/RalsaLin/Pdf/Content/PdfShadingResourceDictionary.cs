/*
 * Reads and writes shading resources. Dictionary or stream entries become PdfShading objects built
 * from their dictionary, and go back as the shading's stream or dictionary. New names get the
 * prefix Sh.
 */
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Objects;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content
{
	internal sealed class PdfShadingResourceDictionary : PdfContentResourceDictionary<PdfShading>
	{
		internal PdfShadingResourceDictionary(PdfContentResources resources) : base(resources, PdfContentResources.ShadingEntryInfo)
		{
			return;
		}

		protected override PdfDictionaryEntryInfo EntryInfo => PdfContentResources.ShadingEntryInfo;

		protected override string GetNamePrefix(PdfShading item) => "Sh";

		/// <summary>
		/// A stream shading is read from its stream's dictionary; a plain dictionary is used as it
		/// is.
		/// </summary>
		private protected override PdfShading ConvertItem(PdfBasicObject value) => PdfShading.FromDictionaryInternal(value.ObjectType == PdfBasicObjectType.Dictionary ? (PdfDictionary)value : ((PdfStream)value).Dictionary);

		private protected override PdfBasicObject ConvertBackItem(PdfShading item) => item.Dictionary.StreamOrSelf;

		/// <summary>
		/// Only the object type is checked here, with no Type entry test; null means the value is
		/// accepted.
		/// </summary>
		protected override string ValidateItemSource(PdfBasicObject value, int operandIndex)
		{
			switch (value.ObjectType)
			{
				case PdfBasicObjectType.Dictionary:
				case PdfBasicObjectType.Stream:
					return null;
				default:
					return Messages.InvalidOperandResourceType(operandIndex, this.EntryInfo.Key, value.ObjectType.ToPdfString(), (PdfValueTypes.Dictionary | PdfValueTypes.Stream).ToPdfString());
			}
		}
	}
}
