/*
 * Attaches character collection names to fields, one for each PDF version from 1.2 to 1.5; the
 * one-argument constructor repeats a single name for all four versions.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Pdf.Content.Text
{
	[AttributeUsage(AttributeTargets.Field)]
	internal sealed class PdfCharacterCollectionAttribute : Attribute
	{
		private readonly String[] characterCollections;

		public IList<string> CharacterCollections
		{
			get { return characterCollections; }
		}

		public PdfCharacterCollectionAttribute(
			string pdf_1_2_characterCollection,
			string pdf_1_3_characterCollection,
			string pdf_1_4_characterCollection,
			string pdf_1_5_characterCollection)
		{
			// Index 0 holds the PDF 1.2 name and index 3 the PDF 1.5 name, so the exposed list
			// always has four entries.
			characterCollections = new[] { pdf_1_2_characterCollection, pdf_1_3_characterCollection,
				pdf_1_4_characterCollection, pdf_1_5_characterCollection };
		}

		public PdfCharacterCollectionAttribute(
			string pdf_1_2_to_1_5_characterCollection)
			: this(pdf_1_2_to_1_5_characterCollection, pdf_1_2_to_1_5_characterCollection,
			pdf_1_2_to_1_5_characterCollection, pdf_1_2_to_1_5_characterCollection)
		{ }
	}
}
