/*
 * Converts PDF objects into the plain model used by the fixed content code: booleans, numbers and
 * strings as boxed values, names without their leading slash, arrays as Array, and dictionaries as
 * Dictionary with slash-free keys. A stream's data is stored in its dictionary under the empty
 * key. One instance converts a whole document and remembers what it has converted, so every
 * reference to one object yields the same instance, which the caches in PdfFixedContext depend on.
 */
using System;
using System.Collections.Generic;
using System.Text;
using External.Pdf;
using External.Pdf.Advanced;

namespace External.Fixed.Pdf
{
	internal sealed class PdfConvert
	{
		/// <summary>
		/// Maps each indirect object to its converted value; direct objects are not cached and are
		/// converted anew each time.
		/// </summary>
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
					// Substring(1) drops the leading '/', turning "/Type" into "Type".
					return ((PdfName)pdfItem).Value.Substring(1);

				case PdfItemType.String:
					return ((PdfString)pdfItem).Value;

				case PdfItemType.Reference:
					PdfObject value = ((PdfReference)pdfItem).Value;
					// A reference that resolves to nothing converts to null.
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

			// Only indirect objects are looked up, so a repeated reference returns the earlier
			// result.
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

			// PDF null and unhandled object types end here, neither converted nor cached.
			if (o == null)
				return null;

			// The empty container is registered before its children are converted, so a cycle such
			// as a page's Parent pointing back to its Pages node returns this same instance
			// instead of recursing without end.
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

		/// <summary>
		/// Same role as indirectObjects for arrays and dictionaries from the second reader, keyed
		/// by the object itself.
		/// </summary>
		readonly IDictionary<global::RalsaLin.Pdf.Objects.PdfBasicObject, object> loadedObjects = new Dictionary<global::RalsaLin.Pdf.Objects.PdfBasicObject, object>();

		/// <summary>
		/// An object of a PDF read by the library's own reader (RalsaLin.Pdf), converted in the
		/// same way: names lose their slash, a stream dictionary keeps its decoded data under the
		/// empty key, an object met again through another reference is converted once.
		/// </summary>
		public object Convert(global::RalsaLin.Pdf.Objects.PdfBasicObject pdfObject)
		{
			if (pdfObject is global::RalsaLin.Pdf.Objects.PdfIndirectObject indirect)
			{
				if (this.loadedObjects.TryGetValue(indirect, out object known))
					return known;
				// An indirect object converts to its value; caching of that value's array or
				// dictionary makes repeated references share one instance.
				return this.Convert(indirect.Value);
			}

			switch (pdfObject)
			{
				case global::RalsaLin.Pdf.Objects.PdfBoolean boolean:
					return boolean.Value;
				case global::RalsaLin.Pdf.Objects.PdfInteger integer:
					return integer.Value;
				case global::RalsaLin.Pdf.Objects.PdfNumber number:
					return number.Value;
				case global::RalsaLin.Pdf.Objects.PdfName name:
					return name.ToString();
				case global::RalsaLin.Pdf.Objects.PdfString text:
					return text.ToString();
				case global::RalsaLin.Pdf.Objects.PdfArray pdfArray:
					if (this.loadedObjects.TryGetValue(pdfArray, out object knownArray))
						return knownArray;
					Array array = new Array();
					// Registered before its elements are converted, so a cycle returns this
					// instance.
					this.loadedObjects.Add(pdfArray, array);
					foreach (global::RalsaLin.Pdf.Objects.PdfBasicObject item in pdfArray)
						array.Add(this.Convert(item));
					return array;
				case global::RalsaLin.Pdf.Objects.PdfStream stream:
					// A stream converts through its dictionary, which carries the data.
					return this.Convert(stream.Dictionary);
				case global::RalsaLin.Pdf.Objects.PdfDictionary pdfDictionary:
					if (this.loadedObjects.TryGetValue(pdfDictionary, out object knownDictionary))
						return knownDictionary;
					Dictionary dictionary = new Dictionary();
					this.loadedObjects.Add(pdfDictionary, dictionary);
					if (pdfDictionary.Stream != null)
					{
						// The stream is opened for reading and copied whole into a byte array
						// stored under the empty key.
						using (var data = pdfDictionary.Stream.Open(global::RalsaLin.Pdf.Objects.PdfStreamDataMode.Read))
						using (var bytes = new System.IO.MemoryStream())
						{
							data.CopyTo(bytes);
							dictionary.Add(string.Empty, bytes.ToArray());
						}
					}
					foreach (global::RalsaLin.Pdf.Objects.PdfDictionaryEntry entry in pdfDictionary)
						dictionary.Add(entry.Key.ToString(), this.Convert(entry.Value));
					return dictionary;
				default:
					return null;
			}
		}
	}
}
