/*
 * Lets COM callers load, save and walk documents through untyped object parameters. Each method
 * casts its arguments to the concrete document types and forwards the call to DocumentModel,
 * Element or ElementCollection.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using RalsaLin.Office.Document.Validation;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document
{
	[ComVisible(true)]
	public class ComHelper 
	{
		public ComHelper()
		{
		}

		public void ComSetLicense(string serialKey)
		{
			ComponentInfo.SetLicense(serialKey);
		}

		public DocumentModel Load(string path)
		{
			return DocumentModel.Load(path);
		}

		public DocumentModel LoadWithOptions(string path, object options)
		{
			// A null options value passes the cast and reaches DocumentModel.Load as a null
			// LoadOptions; a non-null value of any other type throws InvalidCastException here.
			return DocumentModel.Load(path, (LoadOptions)options);
		}

		public void SaveWithOptions(object document, string path, object options)
		{
			if (document == null)
				throw new ArgumentNullException(nameof(document));

			var documentModel = (DocumentModel)document;

			documentModel.Save(path, (SaveOptions)options);
		}

		public ArrayList GetChildElements(object parent, bool recursively, int filterElement)
		{
			if (parent == null)
				throw new ArgumentNullException(nameof(parent));

			var element = (Element)parent;

			var result = new ArrayList();

			// The filter arrives as a plain integer and is cast to ElementType, so callers pass
			// the enum's numeric value. The children are copied into the ArrayList at once, so the
			// returned list does not change when the tree changes later.
			foreach (var child in element.GetChildElements(recursively, (ElementType)filterElement))
				result.Add(child);

			return result;
		}

		public int GetElementCollectionCount(object elements)
		{
			var elementCollection = (ElementCollection) elements;
			return elementCollection.Count;
		}

		public Element GetElementCollectionItem(object elements, int index)
		{
			var elementCollection = (ElementCollection) elements;
			return elementCollection[index];
		}

		public void RemoveElementCollectionItem(object elements, int index)
		{
			var elementCollection = (ElementCollection)elements;
			elementCollection.RemoveAt(index);
		}
	}
}
