/*
 * Turns WordprocessingML drawing markup into document elements. A drawing element goes to
 * DrawingMLReader and a pict element goes to VmlReader. For an mc:AlternateContent block, the
 * reader picks between its Choice and Fallback children, guided by the static MarkupLanguage
 * setting. Outside VML mode, a complete DrawingML result from the Choice wins. In VML mode, a
 * readable Fallback replaces it. When a Choice shape lacks fill or outline, the VML Fallback shape
 * supplies the missing parts.
 */
using System;

using RalsaLin.OpenXml.Drawing.Charts;
using RalsaLin.OpenXml.Extensions;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Elements;
using RalsaLin.Document.OpenXml.Extensions;
using RalsaLin.OpenXml.Diagrams.Common;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Drawing;
using RalsaLin.Document.Drawing;
using RalsaLin.OpenXml.Diagrams;
using RalsaLin.OpenXml.Xml;
using RalsaLin.OpenXml.Drawing.Diagrams;
using RalsaLin.Documents;
using RalsaLin.OpenXml.Wordprocessing;

namespace RalsaLin.Document.OpenXml.Drawing {
	internal abstract class DrawingReader {
		/// <summary>
		/// Static, so one value governs every ReadAlternateContent call at once; VML makes the
		/// Fallback preferred over the Choice.
		/// </summary>
		internal static MarkupLanguage MarkupLanguage;

		protected readonly IDrawingReaderContext context;

		protected DrawingReader(IDrawingReaderContext context)
		{
			this.context = context;
		}

		public static Inline ReadAlternateContent(XElement AlternateContent, IDrawingReaderContext context) {
			Inline element = null;
			Boolean foundChoice = false;
			Boolean foundDrawingML = false;

			foreach (XElement child in AlternateContent.Elements) {
				switch (child.Name) {
					case "Choice":
						// Only the first Choice whose first child is a drawing element counts;
						// once one has been found, later Choice children are skipped.
						if (foundChoice) {
							break;
						}

						element = ReadChoice(child, context, out foundChoice);

						if (element != null && MarkupLanguage != MarkupLanguage.VML) {
							// A shape counts as complete only with both fill and outline; an
							// incomplete one stays in element while the Fallback is read to patch
							// it.
							if (element is Picture || element is TextBox || (element is Shape && ((Shape)element).HasFill && ((Shape)element).HasOutline)) {
								foundDrawingML = true;
								return element;
							}
						}
						break;
					case "Fallback":
						if (foundChoice && MarkupLanguage != MarkupLanguage.VML && foundDrawingML)
							break;

						DrawingElement fallback = ReadFallback(child, context);

						if (fallback != null) {
							// With no usable Choice, or in VML mode, the VML result replaces
							// whatever the Choice gave.
							if (!foundChoice || MarkupLanguage == MarkupLanguage.VML)
								return fallback;

							if (fallback is Shape) {
								Shape fallbackShape = (Shape)fallback;
								if (element is Shape) {
									Shape shapeElement = (Shape)element;
									// Only the parts missing from the Choice shape are taken from
									// the Fallback; fill or outline already set by the Choice is
									// left as it is.
									if (!shapeElement.HasFill) {
										shapeElement.FallbackFill = fallbackShape.Fill.Clone();
									}
									if (!shapeElement.HasOutline) {
										shapeElement.FallbackOutline = fallbackShape.Outline.Clone();
									}
									return element;
								}
							}
						}
						break;
				}
			}

			// When the fallback is absent or cannot complete it, the element from the Choice, if any,
			// is kept as read.
			return element;
		}

		private static Inline ReadChoice(XElement Choice, IDrawingReaderContext context, out Boolean isDrawingML) {
			isDrawingML = false;
			// An unsupported Requires prefix makes the whole Choice unusable and leaves
			// isDrawingML false, so a later Fallback becomes the primary result.
			if (!DrawingMLConvert.IsNamespacePrefixSupported(Choice["Requires"])) {
				return null;
			}

			// Only the first child is inspected: a drawing is read as DrawingML and anything else
			// yields null, with isDrawingML set even if the reader returns null.
			foreach (XElement child in Choice.Elements) {
				if (child.Name == "drawing") {
					isDrawingML = true;
					return DrawingMLReader.Read(child, context);
				} else 
					return null;
			}
			return null;
		}

		private static DrawingElement ReadFallback(XElement Fallback, IDrawingReaderContext context) {
			// Only the first child is inspected: a pict is read as VML and anything else yields
			// null.
			foreach (XElement child in Fallback.Elements) {
				if (child.Name == "pict") {
					return VmlReader.Read(child, context);
				} else
					return null;
			}
			return null;
		}

		public static Inline ReadDrawing(XElement drawing, IDrawingReaderContext context) {
			return DrawingMLReader.Read(drawing, context);
		}

		public static Inline ReadPict(XElement pict, IDrawingReaderContext context) {
			return VmlReader.Read(pict, context);
		}


	}
}
