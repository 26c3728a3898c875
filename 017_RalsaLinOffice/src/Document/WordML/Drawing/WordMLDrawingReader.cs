/*
 * Turns drawing markup from a WordprocessingML part into document drawing objects. ReadPict hands
 * a pict element straight to WordMLVmlReader, and ReadAlternateContent looks through an
 * AlternateContent element's Fallback children and reads their VML pict content the same way.
 * Derived readers share the context given to the protected constructor.
 */
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document.WordML.Drawing
{
	internal abstract class WordMLDrawingReader
	{
		/// <summary>
		/// Static, so one value is shared by every reader and every call, and it is read while
		/// fallbacks are being chosen.
		/// </summary>
		internal static WordMLMarkupLanguage MarkupLanguage;

		protected readonly WordMLIDrawingReaderContext context;

		protected WordMLDrawingReader(WordMLIDrawingReaderContext context)
		{
			this.context = context;
		}

		/// <summary>
		/// Walks the children in document order and returns the first Fallback whose VML reads to a
		/// non-null result. Other children are skipped, and null is returned when no Fallback
		/// yields anything.
		/// </summary>
		public static Inline ReadAlternateContent(XElement AlternateContent,
			WordMLIDrawingReaderContext context)
		{
			Inline inline = null;
			bool hasFallback = false, isVmlSource = false;
			foreach (var child in AlternateContent.Elements)
			{
				if (child.Name == "Fallback")
				{
					if (hasFallback && MarkupLanguage != WordMLMarkupLanguage.VML && isVmlSource)
						continue;
					var element = ReadFallback(child, context);
					if (element == null)
						continue;
					if (!hasFallback || MarkupLanguage == WordMLMarkupLanguage.VML)
						return element;
					var fallbackShape = element as RalsaLin.Office.Document.Drawing.Shape;
					if (fallbackShape != null)
					{
						var sourceShape = inline as RalsaLin.Office.Document.Drawing.Shape;
						if (sourceShape != null)
						{
							if (!sourceShape.HasFill)
								sourceShape.FallbackFill = fallbackShape.Fill.Clone();
							if (!sourceShape.HasOutline)
								sourceShape.FallbackOutline = fallbackShape.Outline.Clone();
							return inline;
						}
					}
				}
			}
			return inline;
		}

		/// <summary>
		/// Only the first child element is examined. If it is a pict it is read as VML; otherwise
		/// the loop breaks. An empty Fallback returns null, as does one with any other first child.
		/// </summary>
		private static DrawingElement ReadFallback(XElement Fallback, WordMLIDrawingReaderContext context)
		{
			foreach (var child in Fallback.Elements)
			{
				if (child.Name == "pict")
					return WordMLVmlReader.Read(child, context);
				break;
			}
			return null;
		}

		public static Inline ReadPict(XElement pict, WordMLIDrawingReaderContext context)
		{
			return WordMLVmlReader.Read(pict, context);
		}
	}
}
