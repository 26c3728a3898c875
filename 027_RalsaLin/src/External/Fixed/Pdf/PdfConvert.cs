using System;
using System.Collections.Generic;
using System.Text;
using External.Pdf;
using External.Pdf.Advanced;

namespace External.Fixed.Pdf
{
	internal sealed class PdfConvert
	{
		readonly IDictionary<PdfObject, object> indirectObjects = new Dictionary<PdfObject, object>();

		public object Convert(PdfItem pdfItem)
		{
			if (pdfItem == null)
				return null;

			switch (pdfItem.ItemType)
			{
				case PdfItemType.Null:
					return null;

				case PdfItemType.Boolean:
					return ((PdfBoolean)pdfItem).Value;

				case PdfItemType.Integer:
					return ((PdfInteger)pdfItem).Value;

				case PdfItemType.Real:
					return ((PdfReal)pdfItem).Value;

				case PdfItemType.Name:
					return ((PdfName)pdfItem).Value.Substring(1);

				case PdfItemType.String:
					return ((PdfString)pdfItem).Value;

				case PdfItemType.Reference:
					PdfObject value = ((PdfReference)pdfItem).Value;
					if (value == null)
						return null;

					return ConvertPdfObject(value);

				case PdfItemType.Object:
					return ConvertPdfObject((PdfObject)pdfItem);

				default:
					return null;
			}
		}

		private object ConvertPdfObject(PdfObject pdfObject)
		{
			object o = null;

			if (pdfObject.IsIndirect && this.indirectObjects.TryGetValue(pdfObject, out o))
				return o;

			Array array = null;
			Dictionary dictionary = null;

			switch (pdfObject.ObjectType)
			{
				case PdfObjectType.Null:
					return null;

				case PdfObjectType.Boolean:
					o = ((PdfBooleanObject)pdfObject).Value;
					break;

				case PdfObjectType.Integer:
					o = ((PdfIntegerObject)pdfObject).Value;
					break;

				case PdfObjectType.Real:
					o = ((PdfRealObject)pdfObject).Value;
					break;

				case PdfObjectType.Name:
					o = ((PdfNameObject)pdfObject).Value.Substring(1);
					break;

				case PdfObjectType.String:
					o = ((PdfStringObject)pdfObject).Value;
					break;

				case PdfObjectType.Array:
					o = array = new Array();
					break;

				case PdfObjectType.Dictionary:
					o = dictionary = new Dictionary();
					break;
			}

			if (o == null)
				return null;

			if (pdfObject.IsIndirect)
				this.indirectObjects.Add(pdfObject, o);

			if (array != null)
			{
				foreach (PdfItem item in (PdfArray)pdfObject)
					array.Add(this.Convert(item));
			}
			else if (dictionary != null)
			{
				PdfDictionary dict = (PdfDictionary)pdfObject;

				if (dict.Stream != null)
					dictionary.Add(string.Empty, dict.Stream.UnfilteredValue);

				foreach (KeyValuePair<string, PdfItem> pair in dict)
					dictionary.Add(pair.Key.Substring(1), this.Convert(pair.Value));
			}

			return o;
		}
	}
}
