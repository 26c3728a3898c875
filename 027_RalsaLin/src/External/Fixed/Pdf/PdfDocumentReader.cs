/*
 * Builds a FixedDocument from a PDF parsed by either of two readers. The catalog and Info
 * dictionaries go through one PdfConvert, so objects they share map to one instance. Pages are
 * walked depth-first in tree order. Each page's size comes from its inherited MediaBox and Rotate.
 * Its concatenated content streams are drawn by PdfContentReader, with the inherited Resources and
 * a PdfFixedContext shared by all pages.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using External.Fixed.Content;
using External.Fixed.Pdf.Content;
using External.Pdf;
using External.Pdf.Content.Objects;
using External.Pdf.IO;

namespace External.Fixed.Pdf
{
	internal static class PdfDocumentReader
	{
		public static FixedDocument Read(PdfDocument pdfDocument, GlyphTypefaceReader glyphReader)
		{
			PdfConvert convert = new PdfConvert();

			FixedDocument document = ReadCatalog((Dictionary)convert.Convert(pdfDocument.Catalog), glyphReader);
			document.Properties = ReadInformation((Dictionary)convert.Convert(pdfDocument.Info));

			return document;
		}

		/// <summary>A PDF read by the library's own reader (RalsaLin.Pdf): its catalog and information, from its trailer.</summary>
		public static FixedDocument Read(global::RalsaLin.Pdf.PdfDocument pdfDocument, GlyphTypefaceReader glyphReader)
		{
			PdfConvert convert = new PdfConvert();

			FixedDocument document = ReadCatalog((Dictionary)convert.Convert(pdfDocument.Dictionary["Root"]), glyphReader);
			document.Properties = ReadInformation((Dictionary)convert.Convert(pdfDocument.Dictionary["Info"]));

			return document;
		}

		private static FixedDocument ReadCatalog(Dictionary catalog, GlyphTypefaceReader glyphReader)
		{
			PdfFixedContext context = new PdfFixedContext(glyphReader);

			Dictionary pages = catalog.GetDictionary("Pages");
			// Count from the root Pages node sizes the document before any page is read.
			FixedDocument document = new FixedDocument(pages.GetInteger("Count"));

			document.Language = catalog["Lang"] as string;
			Dictionary URI = catalog["URI"] as Dictionary;
			if (URI != null)
				document.HyperlinkBase = URI["Base"] as string;

			ReadPageTree(pages, document.Pages, context);

			return document;
		}

		private static ICollection<KeyValuePair<string, object>> ReadInformation(Dictionary info)
		{
			Dictionary<string, object> properties = new Dictionary<string, object>();

			if (info != null)
			{
				foreach (DictionaryEntry pair in info)
				{
					object value = pair.Value;

					// convert to DateTime
					string s = value as string;
					// Strings starting with "D:" are tried as PDF dates; one that does not parse
					// (MinValue) stays a string.
					if (s != null && s.StartsWith("D:", StringComparison.Ordinal))
					{
						DateTime dateTime = Parser.ParseDateTime(s, DateTime.MinValue);
						if (dateTime != DateTime.MinValue)
							value = dateTime;
					}

					properties[pair.Key] = value;
				}
			}

			return properties;
		}

		private static void ReadPageTree(Dictionary pages, FixedPageCollection fixedPages, PdfFixedContext context)
		{
			// Pages nodes are recursed in place and Page nodes appended as met, so the collection
			// follows document order; kids of other types are skipped.
			foreach (Dictionary kid in pages.GetArray("Kids"))
			{
				switch (kid.GetString("Type"))
				{
					case "Pages":
						ReadPageTree(kid, fixedPages, context);
						break;

					case "Page":
						fixedPages.Add(ReadPage(kid, context));
						break;
				}
			}
		}

		private static FixedPage ReadPage(Dictionary page, PdfFixedContext context)
		{
			FixedPage fixedPage = new FixedPage();
			// The page is registered before its content is read, so marked drawings found in it
			// are filed under this page.
			context.AddPage(page, fixedPage);
			fixedPage.Content = new PageDrawing();

			int? rotate = (int?)GetPageInheritableProperty(page, "Rotate");
			double[] mediaBox = PdfContentConvert.ToNumberArray(GetPageInheritableProperty(page, "MediaBox"));

			// For Rotate 90 or 270, width and height swap: MediaBox [0 0 612 792] with Rotate 90
			// gives 792 by 612. The upper-right coordinates serve as width and height.
			Rectangle rect = new Rectangle(mediaBox[0], mediaBox[1], (rotate == 90 || rotate == 270) ? mediaBox[3] : mediaBox[2], (rotate == 90 || rotate == 270) ? mediaBox[2] : mediaBox[3]);
			fixedPage.Width = rect.Width;
			fixedPage.Height = rect.Height;

			byte[] contents = GetPageContent(page["Contents"]);
			if (contents != null)
				PdfContentReader.ReadPage(fixedPage.Content, contents, rotate, mediaBox[2], mediaBox[3], (Dictionary)GetPageInheritableProperty(page, "Resources"), context);

			return fixedPage;
		}

		private static object GetPageInheritableProperty(Dictionary page, string key)
		{
			// Rotate, MediaBox and Resources may sit on an ancestor: the Parent chain is followed
			// until a node has the key, or null past the root.
			object value = page[key];

			if (value != null)
				return value;

			Dictionary parent = page.GetDictionary("Parent");
			if (parent == null)
				return null;

			return GetPageInheritableProperty(parent, key);
		}

		private static byte[] GetPageContent(object contents)
		{
			Dictionary dictionary = contents as Dictionary;
			if (dictionary != null)
				return dictionary.GetStream();

			Array array = contents as Array;

			if (array != null)
			{
				using (MemoryStream stream = new MemoryStream())
				{
					foreach (object o in array)
					{
						byte[] bytes = ((Dictionary)o).GetStream();
						// A space before each stream keeps a token at the end of one from merging
						// with the start of the next, e.g. "Q" and "q" becoming "Qq".
						stream.WriteByte((byte)' ');
						stream.Write(bytes, 0, bytes.Length);
					}

					return stream.ToArray();
				}
			}

			// No Contents gives null, leaving the page's drawing empty.
			return null;
		}
	}
}
