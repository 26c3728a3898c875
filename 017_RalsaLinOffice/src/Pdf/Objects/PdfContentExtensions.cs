/*
 * Extension helpers linking content objects to PDF objects. Graphics state keys are read or
 * written on a content format through the entry table in PdfFormatHelper, encoded strings are
 * exposed as values with arrays frozen, and containers are checked or cloned for a document.
 */
using System;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Text;

namespace RalsaLin.Office.Pdf.Objects {
	internal static class PdfContentExtensions {
		public static bool TryGetValue(this PdfContentFormat format, PdfName key, out PdfBasicObject value) {
			if(format == null)
				throw new ArgumentNullException(nameof(format));
			if(key == null)
				throw new ArgumentNullException(nameof(key));

			// Only keys in graphicsStateEntries are supported; an unknown key gives false with the
			// PDF Null object.
			if(PdfFormatHelper.graphicsStateEntries.TryGetValue(key, out var entryInfo)) {
				value = entryInfo.GetFormatValue(format);
				return true;
			}
			value = PdfBasicObject.Null;
			return false;
		}

		public static bool SetValue(this PdfContentFormat format, PdfName key, PdfBasicObject value) {
			if(format == null)
				throw new ArgumentNullException(nameof(format));
			if(key == null)
				throw new ArgumentNullException(nameof(key));

			// Returns false and changes nothing when the key is unknown.
			if(PdfFormatHelper.graphicsStateEntries.TryGetValue(key, out var entryInfo)) {
				entryInfo.SetFormatValue(format, value);
				return true;
			}
			return false;
		}

		public static PdfBasicObject GetStringOrArray(this PdfEncodedContentString value) {
			var itemValue = value.ValueOrEmpty;
			// Arrays are made deep read-only before being returned.
			if(itemValue.ObjectType == PdfBasicObjectType.Array)
				((PdfArray)itemValue).SetDeepReadOnly();
			return itemValue;
		}

		internal static PdfBasicObject CloneIfNeeded(PdfBasicObject value, IPdfDocumentProvider documentProvider) {
			if(value == null)
				throw new ArgumentNullException(nameof(value));

			// Plain values are returned unchanged. Containers go through VerifyOrSetOrClone for
			// the provider's document, and its clone output is returned.
			if(value.IsValue)
				return value;
			PdfContentResource.VerifyOrSetOrClone((PdfBasicContainer)value, documentProvider.Document,
				false, out PdfBasicContainer clone);
			return clone;
		}
	}
}
