/*
 * Chooses how each drawing element is written: as DrawingML through DrawingMLWriter, as VML
 * through VmlWriter, or as an mc:AlternateContent block with DrawingML in the Choice and VML in
 * the Fallback. The choice rests on three things: the requested markup language (by default the
 * static MarkupLanguage setting), the element's type, and any preserved markup. Watermarks and
 * text-path shapes are written as VML in all three modes. Apart from those, charts are written as
 * DrawingML in all three modes.
 */
using System;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Elements;
using RalsaLin.Document.OpenXml.Extensions;
using RalsaLin.OpenXml;
using RalsaLin.OpenXml.Drawing;
using RalsaLin.OpenXml.Diagrams.Common;
using RalsaLin.OpenXml.Xml;
using RalsaLin.OpenXml.Wordprocessing;
using RalsaLin.Document.Drawing;

namespace RalsaLin.Document.OpenXml.Drawing {
	internal abstract class DrawingWriter {
		/// <summary>
		/// Static, so one setting applies to every call of the three-argument Write.
		/// </summary>
		internal static MarkupLanguage MarkupLanguage;

		protected readonly IDrawingWriterContext context;

		protected DrawingWriter(IDrawingWriterContext context)
		{
			this.context = context;
		}

		public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context) {
			Write(writer, drawingElement, context, MarkupLanguage);
		}

		public static void Write(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context, MarkupLanguage ml) {
			// A Tag that is not a PreservedOpenXmlFragment leaves preserved null, which takes the
			// same path as a fragment carrying DrawingML's own key.
			PreservedOpenXmlFragment preserved = drawingElement.Tag as PreservedOpenXmlFragment;
			Shape shape = drawingElement as Shape;

			if (shape != null) {
				// Checked before the mode, so a watermark or text path is written as VML even when
				// ml is DrawingML.
				if (shape.IsWatermark || shape.ShapeType == ShapeType.TextPath) {
					WritePict(writer, drawingElement, context);
					return;
				}
			}

			// Fragments with no preserved markup, or with DrawingML's own key, follow the ml
			// argument. Other preserved fragments follow it too, and in that case only DrawingML
			// mode writes them without VML.
			if (preserved == null || preserved.Key == DrawingMLConvert.PreservationKey) {
				// A value outside these three cases writes nothing.
				switch (ml) {
					case MarkupLanguage.DrawingML_VML:
						// In the mixed mode, pictures, groups and charts are written as DrawingML
						// alone and horizontal-rule shapes as VML alone. Every other element, such
						// as an ordinary shape, gets both forms inside mc:AlternateContent.
						if (drawingElement.ElementType == ElementType.Picture ||
							drawingElement.ElementType == ElementType.Group) {
							WriteDrawing(writer, drawingElement, context);
						} else if (drawingElement.ElementType == ElementType.Chart) {
							WriteDrawing(writer, drawingElement, context);
						} else if (drawingElement.ElementType == ElementType.Shape && ((Shape)drawingElement).HorizontalRule) {
							WritePict(writer, drawingElement, context);
						} else {
							WriteAlternateContent(writer, drawingElement, context);
						}
						break;
					case MarkupLanguage.DrawingML:
						WriteDrawing(writer, drawingElement, context);
						break;
					case MarkupLanguage.VML:
						if (drawingElement.ElementType == ElementType.Chart) {
							WriteDrawing(writer, drawingElement, context);
						} else {
							WritePict(writer, drawingElement, context);
						}
						break;
				}
			} else {
				// Here the mixed mode behaves like VML, so non-chart elements are written without
				// a DrawingML form.
				switch (ml) {
					case MarkupLanguage.DrawingML_VML:
					case MarkupLanguage.VML:
						if (drawingElement.ElementType == ElementType.Chart) {
							WriteDrawing(writer, drawingElement, context);
						} else {
							WritePict(writer, drawingElement, context);
						}
						break;
					case MarkupLanguage.DrawingML:
						WriteDrawing(writer, drawingElement, context);
						break;
				}
			}
		}

		private static void WriteAlternateContent(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context) {
			// An ordinary shape in mixed mode comes out as mc:AlternateContent, holding mc:Choice
			// with a Requires prefix and a drawing, then mc:Fallback with a pict.
			// ReadAlternateContent reads this pair back, taking the Choice unless VML mode is set.
			writer.WriteStartElement("mc:AlternateContent");
			WriteChoice(writer, drawingElement, context);
			WriteFallback(writer, drawingElement, context);
			writer.WriteEndElement();
		}

		private static void WriteChoice(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context) {
			writer.WriteStartElement("mc:Choice");
			// The prefix comes from the element type; on reading, a Choice whose prefix
			// DrawingMLConvert does not report as supported is ignored.
			writer.WriteAttribute<String>("Requires", DrawingMLConvert.ToNamespacePrefix(drawingElement.ElementType));
			WriteDrawing(writer, drawingElement, context);
			writer.WriteEndElement();
		}

		private static void WriteFallback(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context) {
			writer.WriteStartElement("mc:Fallback");
			WritePict(writer, drawingElement, context);
			writer.WriteEndElement();
		}

		private static void WriteDrawing(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context) {
			DrawingMLWriter.Write(writer, drawingElement, context);
		}

		private static void WritePict(XWriter writer, DrawingElement drawingElement, IDrawingWriterContext context) {
			VmlWriter.Write(writer, drawingElement, context);
		}

	}
}
