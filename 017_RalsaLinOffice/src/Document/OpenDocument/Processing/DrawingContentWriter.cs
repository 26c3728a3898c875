/*
 * Writes a document's drawings as OpenDocument draw elements through an OdtXmlTextWriter: shapes,
 * line connectors, frames that hold images or text boxes, groups, and the list of fill images.
 * WriteShape chooses the element from the shape's ShapeType. Lines become draw:connector, and
 * every other supported type becomes draw:custom-shape, whose draw:enhanced-geometry child comes
 * from a per-type method passed in as a delegate. Each geometry method writes its attributes, then
 * its draw:equation elements named f0, f1 and so on, then any draw:handle, so every ?fN in a path
 * or text area resolves to the Nth formula. Size, style, rotation and anchoring attributes are
 * shared through WriteDrawAttributes, and WriteFillImages records the fill names it writes in the
 * context.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenDocument.Models;

namespace RalsaLin.Office.Document.OpenDocument.Processing
{
	/// <summary>
	/// Holds no state of its own. Style names, picture paths and fill-image names all come from, or
	/// go into, the OdtWriterContext passed to the methods.
	/// </summary>
	internal static class DrawingContentWriter
	{
		/// <summary>
		/// Unlike the other geometry methods, nothing here is fixed: every attribute and every
		/// formula comes from the OdtEnhancedGeometry in the shape's Tag. The cast relies on
		/// WriteShape, which chooses this method only after checking Tag with an "is" test.
		/// </summary>
		private static void WriteEnhancedGeometryCustom(OdtXmlTextWriter writer, Shape shape)
		{
			var geometry = (OdtEnhancedGeometry)shape.Tag;

			writer
				.StartElement("draw:enhanced-geometry");

			// Attributes are written in the dictionary's enumeration order, before WriteEquation
			// opens any child element, so they stay on draw:enhanced-geometry itself.
			foreach(var kvp in geometry.Attributes)
			{
				writer
					.WithAttribute(kvp.Key, kvp.Value);
			}

			// The formulas are named f0, f1, … in list order, so the attribute values copied above
			// can only refer to them by that position.
			WriteEquation(writer, geometry.Formulas);

			writer
				.EndElement();
		}

		/// <summary>
		/// The geometry is fixed in a 21600-unit view box. The path moves to (?f0, ?f7), draws
		/// lines through three more formula points, then closes with Z and ends with N. The
		/// equations come from OdtDrawFormulas for ShapeType.Diamond, so the ?f indices here must
		/// stay in step with that list.
		/// </summary>
		private static void WriteEnhancedGeometryDiamond(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f10 ?f6 ?f12 ?f13")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f7 L ?f11 ?f2 ?f1 ?f7 ?f11 ?f3 Z N");

			WriteEquation(writer, ShapeType.Diamond);

			writer
				.EndElement();
		}

		/// <summary>
		/// The first modifier depends on the shape's size. It is 10800, half the view box, when the
		/// shape is at least as wide as it is tall. Otherwise it is 21600 minus 10800 scaled by
		/// width over height. For example, width 50 and height 100 give 10800 / 100 * 50 = 5400,
		/// and 21600 − 5400 = 16200. The int cast drops any fraction, and the second modifier is
		/// always 5400.
		/// </summary>
		private static void WriteEnhancedGeometryDownArrow(OdtXmlTextWriter writer, Shape shape)
		{
			var size = shape.Layout.Size;
			var modifier2 = (size.Height <= size.Width) ? (10800) : (int)((21600d - (10800d / size.Height * size.Width)));

			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:text-areas", "?f0 0 ?f2 ?f5")
				.WithAttribute("draw:glue-points", "0 ?f1 21600 ?f1")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", $"{modifier2} 5400")
				.WithAttribute("draw:enhanced-path", "M ?f0 0 L ?f0 ?f1 0 ?f1 10800 21600 21600 ?f1 ?f2 ?f1 ?f2 0 Z N");

			WriteEquation(writer, ShapeType.DownArrow);

			// The position "$1 $0" drives x from the second modifier and y from the first, which
			// matches the ranges: x from 0 to 10800 and y from 0 to 21600. The handle is written
			// before the closing EndElement, so it is a child of draw:enhanced-geometry.
			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-position", "$1 $0")
				.WithAttribute("draw:handle-range-x-minimum", "0")
				.WithAttribute("draw:handle-range-x-maximum", "10800")
				.WithAttribute("draw:handle-range-y-minimum", "0")
				.WithAttribute("draw:handle-range-y-maximum", "21600")
				.EndElement();

			writer
				.EndElement();
		}

		/// <summary>
		/// This view box is only 2 by 2, so the path's points (0 1), (1 0), (2 1) and (1 2) are the
		/// midpoints of the left, top, right and bottom sides. There are no modifiers or stretch
		/// points, and only the text area uses equations (f12 to f15).
		/// </summary>
		private static void WriteEnhancedGeometryFlowchartDecision(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 2 2")
				.WithAttribute("draw:text-areas", "?f12 ?f14 ?f13 ?f15")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:enhanced-path", "M 0 1 L 1 0 2 1 1 2 Z N");

			WriteEquation(writer, ShapeType.FlowchartDecision);

			writer
				.EndElement();
		}

		/// <summary>
		/// The view box is 5 by 5. The path goes from (0,1) up to (5,0), then down to (5,5) and
		/// across to (0,5), so the top edge drops one unit from the right corner to the left side.
		/// The text area and the single glue point come from equations f11 to f16.
		/// </summary>
		private static void WriteEnhancedGeometryFlowchartManualInput(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 5 5")
				.WithAttribute("draw:text-areas", "?f13 ?f15 ?f14 ?f16")
				.WithAttribute("draw:glue-points", "?f11 ?f12")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:enhanced-path", "M 0 1 L 5 0 5 5 0 5 Z N");

			WriteEquation(writer, ShapeType.FlowchartManualInput);

			writer
				.EndElement();
		}

		/// <summary>
		/// The view box is a unit square and the path is that square, corner to corner. Only the
		/// text area refers to equations (f8 to f11).
		/// </summary>
		private static void WriteEnhancedGeometryFlowchartProcess(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 1 1")
				.WithAttribute("draw:text-areas", "?f8 ?f10 ?f9 ?f11")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:enhanced-path", "M 0 0 L 1 0 1 1 0 1 Z N");

			WriteEquation(writer, ShapeType.FlowchartProcess);

			writer
				.EndElement();
		}

		/// <summary>
		/// The outline has six points, and the two modifiers default to 25000 and 0. The text area,
		/// glue points and vertices all come from equations, up to f36 of the Hexagon formula list.
		/// </summary>
		private static void WriteEnhancedGeometryHexagon(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f33 ?f34 ?f35 ?f36")
				.WithAttribute("draw:glue-points", "?f16 ?f24 ?f15 ?f24 ?f15 ?f23 ?f16 ?f23")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "25000 0")
				.WithAttribute("draw:enhanced-path", "M ?f2 ?f8 L ?f15 ?f23 ?f16 ?f23 ?f3 ?f8 ?f16 ?f24 ?f15 ?f24 Z N");

			WriteEquation(writer, ShapeType.Hexagon);

			writer
				.EndElement();
		}

		/// <summary>
		/// The path is a three-point outline: from (?f0, ?f3) up to (?f11, ?f2) and back down to
		/// (?f1, ?f3). The single modifier defaults to 50000.
		/// </summary>
		private static void WriteEnhancedGeometryIsoscelesTriangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f10 ?f6 ?f12 ?f3")
				.WithAttribute("draw:glue-points", "?f11 ?f2 ?f10 ?f6 ?f0 ?f3 ?f11 ?f3 ?f1 ?f3 ?f12 ?f6")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "50000")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f11 ?f2 ?f1 ?f3 Z N");

			WriteEquation(writer, ShapeType.IsoscelesTriangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// The first modifier is 10800 when the shape is at least as tall as it is wide. Otherwise
		/// it is 10800 scaled by height over width. For example, width 200 and height 50 give 10800
		/// / 200 * 50 = 2700. RightArrow subtracts this same quantity from 21600 instead of using
		/// it directly.
		/// </summary>
		private static void WriteEnhancedGeometryLeftArrow(OdtXmlTextWriter writer, Shape shape)
		{
			var size = shape.Layout.Size;
			var modifier2 = (size.Width <= size.Height) ? (10800) : (int)((10800d / size.Width * size.Height));

			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:text-areas", "?f7 ?f0 21600 ?f2")
				.WithAttribute("draw:glue-points", "?f1 0 ?f1 21600")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", $"{modifier2} 5400")
				.WithAttribute("draw:enhanced-path", "M 21600 ?f0 L ?f1 ?f0 ?f1 0 0 10800 ?f1 21600 ?f1 ?f2 21600 ?f2 Z N");

			WriteEquation(writer, ShapeType.LeftArrow);

			// As for the down arrow, x follows the second modifier and y the first. Here x may
			// range from 0 to 21600 and y from 0 to 10800.
			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-position", "$1 $0")
				.WithAttribute("draw:handle-range-x-minimum", "0")
				.WithAttribute("draw:handle-range-x-maximum", "21600")
				.WithAttribute("draw:handle-range-y-minimum", "0")
				.WithAttribute("draw:handle-range-y-maximum", "10800")
				.EndElement();

			writer
				.EndElement();
		}

		/// <summary>
		/// The outline has ten points, and both modifiers default to 50000. The text area refers to
		/// equations up to f20.
		/// </summary>
		private static void WriteEnhancedGeometryLeftRightArrow(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f19 ?f16 ?f20 ?f17")
				.WithAttribute("draw:glue-points", "?f14 ?f2 ?f9 ?f16 ?f13 ?f2 ?f13 ?f3 ?f9 ?f17 ?f14 ?f3")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "50000 50000")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f6 L ?f13 ?f2 ?f13 ?f16 ?f14 ?f16 ?f14 ?f2 ?f1 ?f6 ?f14 ?f3 ?f14 ?f17 ?f13 ?f17 ?f13 ?f3 Z N");

			WriteEquation(writer, ShapeType.LeftRightArrow);

			writer
				.EndElement();
		}

		/// <summary>
		/// The outline has eight vertices, and there are eight glue points (sixteen coordinates).
		/// The single modifier defaults to 29289.
		/// </summary>
		private static void WriteEnhancedGeometryOctagon(OdtXmlTextWriter writer, Shape shape)
		{
			writer
					.StartElement("draw:enhanced-geometry")
					.WithAttribute("svg:viewBox", "0 0 21600 21600")
					.WithAttribute("draw:path-stretchpoint-x", "21600")
					.WithAttribute("draw:path-stretchpoint-y", "21600")
					.WithAttribute("draw:text-areas", "?f11 ?f11 ?f12 ?f13")
					.WithAttribute("draw:glue-points", "?f1 ?f8 ?f1 ?f10 ?f9 ?f3 ?f8 ?f3 ?f0 ?f10 ?f0 ?f8 ?f8 ?f2 ?f9 ?f2")
					.WithAttribute("draw:type", "non-primitive")
					.WithAttribute("draw:modifiers", "29289")
					.WithAttribute("draw:enhanced-path", "M ?f0 ?f8 L ?f8 ?f2 ?f9 ?f2 ?f1 ?f8 ?f1 ?f10 ?f9 ?f3 ?f8 ?f3 ?f0 ?f10 Z N");

			WriteEquation(writer, ShapeType.Octagon);

			writer
				.EndElement();
		}

		/// <summary>
		/// The outline is built from an A arc and a W arc, whose arguments come from equations f62
		/// to f72, rather than from a plain ellipse element. The text area and glue points use f22
		/// to f25.
		/// </summary>
		private static void WriteEnhancedGeometryOval(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f22 ?f24 ?f23 ?f25")
				.WithAttribute("draw:glue-points", "?f22 ?f24 ?f22 ?f25 ?f23 ?f25 ?f23 ?f24")
				.WithAttribute("draw:enhanced-path", "M ?f2 ?f8 A ?f65 ?f66 ?f67 ?f68 ?f2 ?f8 ?f62 ?f64 W ?f69 ?f70 ?f71 ?f72 ?f2 ?f8 ?f62 ?f64 Z N");

			WriteEquation(writer, ShapeType.Oval);

			// A handle at ($0, $1) is written without any range attributes.
			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-position", "$0 $1")
				.EndElement();

			writer
				.EndElement();
		}

		/// <summary>
		/// The path draws a W arc across the whole 0–21600 box and then an L to (?f14, ?f15), which
		/// is also the fifth glue point. The other four glue points and the text area are literal
		/// numbers. The second default modifier, 24300, lies past the 21600 edge of the view box.
		/// </summary>
		private static void WriteEnhancedGeometryOvalCallout(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:text-areas", "3200 3200 18400 18400")
				.WithAttribute("draw:glue-points", "3160 3160 3160 18440 18440 18440 18440 3160 ?f14 ?f15")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "6300 24300")
				.WithAttribute("draw:enhanced-path", "W 0 0 21600 21600 ?f22 ?f23 ?f18 ?f19 L ?f14 ?f15 Z N");

			WriteEquation(writer, ShapeType.OvalCallout);

			writer
				.EndElement();
		}

		/// <summary>
		/// The path is a four-point outline with a single modifier, default 25000. The glue points
		/// refer to equations as high as f27.
		/// </summary>
		private static void WriteEnhancedGeometryParallelogram(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f21 ?f22 ?f23 ?f24")
				.WithAttribute("draw:glue-points", "?f9 ?f27 ?f18 ?f2 ?f15 ?f6 ?f17 ?f3 ?f9 ?f26 ?f13 ?f6")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "25000")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f14 ?f2 ?f1 ?f2 ?f16 ?f3 Z N");

			WriteEquation(writer, ShapeType.Parallelogram);

			writer
				.EndElement();
		}

		/// <summary>
		/// Both modifiers default to 0. The path starts at (?f34, ?f38) and passes through (?f11,
		/// ?f4) before returning along the bottom points ?f36/?f35 at y ?f39.
		/// </summary>
		private static void WriteEnhancedGeometryPentagon(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f35 ?f40 ?f36 ?f39")
				.WithAttribute("draw:glue-points", "?f34 ?f38 ?f35 ?f39 ?f36 ?f39 ?f37 ?f38")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "0 0")
				.WithAttribute("draw:enhanced-path", "M ?f34 ?f38 L ?f11 ?f4 ?f37 ?f38 ?f36 ?f39 ?f35 ?f39 Z N");

			WriteEquation(writer, ShapeType.Pentagon);

			writer
				.EndElement();
		}

		/// <summary>
		/// The path is a five-point outline from (?f0, ?f2) through (?f1, ?f6). The single modifier
		/// defaults to 50000, and there are two glue points.
		/// </summary>
		private static void WriteEnhancedGeometryPentagonArrow(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f0 ?f2 ?f12 ?f3")
				.WithAttribute("draw:glue-points", "?f13 ?f2 ?f13 ?f3")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "50000")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f2 L ?f11 ?f2 ?f1 ?f6 ?f11 ?f3 ?f0 ?f3 Z N");

			WriteEquation(writer, ShapeType.PentagonArrow);

			writer
				.EndElement();
		}

		/// <summary>
		/// This is the only geometry with no equations, modifiers or text area. The path visits
		/// top-left, top-right, bottom-right and bottom-left of the 21600 box. Nothing is nested
		/// inside, so the element is closed in the same chain.
		/// </summary>
		private static void WriteEnhancedGeometryRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:enhanced-path", "M 0 0 L 21600 0 21600 21600 0 21600 Z N")
				.EndElement();
		}

		/// <summary>
		/// The path walks all four edges through literal points at 3590, 8970, 12630 and 18010,
		/// with a formula point inserted between pairs of them (?f2/?f3 up to ?f16/?f17, eight in
		/// all). The single glue point is (?f40, ?f41).
		/// </summary>
		private static void WriteEnhancedGeometryRectangularCallout(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:text-areas", "0 0 21600 21600")
				.WithAttribute("draw:glue-points", "?f40 ?f41")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "6300 24300")
				.WithAttribute("draw:enhanced-path", "M 0 0 L 0 3590 ?f2 ?f3 0 8970 0 12630 ?f4 ?f5 0 18010 0 21600 3590 21600 ?f6 ?f7 8970 21600 12630 21600 ?f8 ?f9 18010 21600 21600 21600 21600 18010 ?f10 ?f11 21600 12630 21600 8970 ?f12 ?f13 21600 3590 21600 0 18010 0 ?f14 ?f15 12630 0 8970 0 ?f16 ?f17 3590 0 0 0 Z N");

			WriteEquation(writer, ShapeType.RectangularCallout);

			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-position", "$0 $1")
				.EndElement();

			writer
				.EndElement();
		}

		/// <summary>
		/// The first modifier is 10800 when width is no greater than height. Otherwise it is 21600
		/// minus 10800 scaled by height over width. For example, width 200 and height 50 give 21600
		/// − 2700 = 18900.
		/// </summary>
		private static void WriteEnhancedGeometryRightArrow(OdtXmlTextWriter writer, Shape shape)
		{
			var size = shape.Layout.Size;

			int modifier2 = (size.Width <= size.Height) ? (10800) : (int)((21600d - (10800d / size.Width * size.Height)));

			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:text-areas", "0 ?f0 ?f5 ?f2")
				.WithAttribute("draw:glue-points", "?f1 0 ?f1 21600")
				.WithAttribute("draw:modifiers", $"{modifier2} 5400")
				.WithAttribute("draw:enhanced-path", "M 0 ?f0 L ?f1 ?f0 ?f1 0 21600 10800 ?f1 21600 ?f1 ?f2 0 ?f2 Z N");

			WriteEquation(writer, ShapeType.RightArrow);

			// Unlike the up, down and left arrows, this handle uses "$0 $1", so x follows the
			// first modifier.
			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-position", "$0 $1")
				.WithAttribute("draw:handle-range-x-minimum", "0")
				.WithAttribute("draw:handle-range-x-maximum", "21600")
				.WithAttribute("draw:handle-range-y-minimum", "0")
				.WithAttribute("draw:handle-range-y-maximum", "10800")
				.EndElement();

			writer
				.EndElement();
		}

		/// <summary>
		/// The path is a three-point outline, (?f0,?f3) to (?f0,?f2) to (?f1,?f3), with no
		/// modifiers. The fourth glue point, (?f10, ?f6), is not a vertex.
		/// </summary>
		private static void WriteEnhancedGeometryRightTriangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f9 ?f11 ?f12 ?f13")
				.WithAttribute("draw:glue-points", "?f0 ?f2 ?f0 ?f3 ?f1 ?f3 ?f10 ?f6")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f0 ?f2 ?f1 ?f3 Z N");

			WriteEquation(writer, ShapeType.RightTriangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// Each of the four corners is a straight L segment followed by an A arc and a W arc, with
		/// arc arguments from equations up to f198. The path matches RoundSameSideCornerRectangle
		/// except that ?f16 and ?f14 trade places; the two shapes read different formula lists,
		/// though, so equal indices do not mean equal values.
		/// </summary>
		private static void WriteEnhancedGeometryRoundDiagonalCornerRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f20 ?f20 ?f21 ?f22")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "16667 0")
				.WithAttribute("draw:enhanced-path", "M ?f13 ?f5 L ?f16 ?f5 A ?f62 ?f63 ?f64 ?f65 ?f16 ?f5 ?f59 ?f61 W ?f66 ?f67 ?f68 ?f69 ?f16 ?f5 ?f59 ?f61 L ?f4 ?f14 A ?f105 ?f106 ?f107 ?f108 ?f4 ?f14 ?f102 ?f104 W ?f109 ?f110 ?f111 ?f112 ?f4 ?f14 ?f102 ?f104 L ?f15 ?f6 A ?f148 ?f149 ?f150 ?f151 ?f15 ?f6 ?f145 ?f147 W ?f152 ?f153 ?f154 ?f155 ?f15 ?f6 ?f145 ?f147 L ?f3 ?f13 A ?f191 ?f192 ?f193 ?f194 ?f3 ?f13 ?f188 ?f190 W ?f195 ?f196 ?f197 ?f198 ?f3 ?f13 ?f188 ?f190 Z N");

			WriteEquation(writer, ShapeType.RoundDiagonalCornerRectangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// The stretch points are at 10800, the centre, while the other shapes use 21600. The
		/// corners are X and Y quarter-ellipse commands placed between straight L segments, and the
		/// single modifier defaults to 3600.
		/// </summary>
		private static void WriteEnhancedGeometryRoundedRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "10800")
				.WithAttribute("draw:path-stretchpoint-y", "10800")
				.WithAttribute("draw:text-areas", "?f3 ?f4 ?f5 ?f6")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "3600")
				.WithAttribute("draw:enhanced-path", "M ?f7 0 X 0 ?f8 L 0 ?f9 Y ?f7 21600 L ?f10 21600 X 21600 ?f9 L 21600 ?f8 Y ?f10 0 Z N");

			WriteEquation(writer, ShapeType.RoundedRectangle);

			// With handle-switched set to true and the position "$0 top", the handle's x follows
			// the first modifier while y stays on the top edge. The x range ends at 10800, half
			// the view box.
			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-switched", "true")
				.WithAttribute("draw:handle-position", "$0 top")
				.WithAttribute("draw:handle-range-x-minimum", "0")
				.WithAttribute("draw:handle-range-x-maximum", "10800")
				.EndElement();

			writer
				.EndElement();
		}

		/// <summary>
		/// The edge points and formula insertions are the same as in RectangularCallout. The
		/// corners, however, are X and Y quadrants starting 3590 in from each corner, and the text
		/// area is inset 800 on every side.
		/// </summary>
		private static void WriteEnhancedGeometryRoundedRectangularCallout(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:text-areas", "800 800 20800 20800")
				.WithAttribute("draw:glue-points", "?f40 ?f41")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "6300 24300")
				.WithAttribute("draw:enhanced-path", "M 3590 0 X 0 3590 L ?f2 ?f3 0 8970 0 12630 ?f4 ?f5 0 18010 Y 3590 21600 L ?f6 ?f7 8970 21600 12630 21600 ?f8 ?f9 18010 21600 X 21600 18010 L ?f10 ?f11 21600 12630 21600 8970 ?f12 ?f13 21600 3590 Y 18010 0 L ?f14 ?f15 12630 0 8970 0 ?f16 ?f17 Z N");

			WriteEquation(writer, ShapeType.RoundedRectangularCallout);

			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-position", "$0 $1")
				.EndElement();

			writer
				.EndElement();
		}

		/// <summary>
		/// The path has the same arc structure as RoundDiagonalCornerRectangle, with ?f14 and ?f16
		/// swapped. The text area's top uses ?f18 instead of ?f20.
		/// </summary>
		private static void WriteEnhancedGeometryRoundSameSideCornerRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f20 ?f18 ?f21 ?f22")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "16667 0")
				.WithAttribute("draw:enhanced-path", "M ?f13 ?f5 L ?f14 ?f5 A ?f62 ?f63 ?f64 ?f65 ?f14 ?f5 ?f59 ?f61 W ?f66 ?f67 ?f68 ?f69 ?f14 ?f5 ?f59 ?f61 L ?f4 ?f16 A ?f105 ?f106 ?f107 ?f108 ?f4 ?f16 ?f102 ?f104 W ?f109 ?f110 ?f111 ?f112 ?f4 ?f16 ?f102 ?f104 L ?f15 ?f6 A ?f148 ?f149 ?f150 ?f151 ?f15 ?f6 ?f145 ?f147 W ?f152 ?f153 ?f154 ?f155 ?f15 ?f6 ?f145 ?f147 L ?f3 ?f13 A ?f191 ?f192 ?f193 ?f194 ?f3 ?f13 ?f188 ?f190 W ?f195 ?f196 ?f197 ?f198 ?f3 ?f13 ?f188 ?f190 Z N");

			WriteEquation(writer, ShapeType.RoundSameSideCornerRectangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// Only one corner is rounded, with an A and W arc pair. The rest of the outline is
		/// straight L segments back to the start, and the single modifier defaults to 16667.
		/// </summary>
		private static void WriteEnhancedGeometryRoundSingleCornerRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f3 ?f5 ?f15 ?f6")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "16667")
				.WithAttribute("draw:enhanced-path", "M ?f3 ?f5 L ?f13 ?f5 A ?f55 ?f56 ?f57 ?f58 ?f13 ?f5 ?f52 ?f54 W ?f59 ?f60 ?f61 ?f62 ?f13 ?f5 ?f52 ?f54 L ?f4 ?f6 ?f3 ?f6 Z N");

			WriteEquation(writer, ShapeType.RoundSingleCornerRectangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// The path is an eight-point outline. The modifier defaults "0 16667" are the reverse of
		/// the "16667 0" used by the same-side snip.
		/// </summary>
		private static void WriteEnhancedGeometrySnipDiagonalCornerRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f17 ?f17 ?f18 ?f19")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "0 16667")
				.WithAttribute("draw:enhanced-path", "M ?f9 ?f2 L ?f13 ?f2 ?f1 ?f12 ?f1 ?f11 ?f10 ?f3 ?f12 ?f3 ?f0 ?f14 ?f0 ?f9 Z N");

			WriteEquation(writer, ShapeType.SnipDiagonalCornerRectangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// The path is an eight-point outline whose formula points differ from the diagonal
		/// version. The modifiers default to "16667 0".
		/// </summary>
		private static void WriteEnhancedGeometrySnipSameSideCornerRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f16 ?f18 ?f17 ?f19")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "16667 0")
				.WithAttribute("draw:enhanced-path", "M ?f9 ?f2 L ?f10 ?f2 ?f1 ?f9 ?f1 ?f13 ?f12 ?f3 ?f11 ?f3 ?f0 ?f13 ?f0 ?f9 Z N");

			WriteEquation(writer, ShapeType.SnipSameSideCornerRectangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// The path is a five-point outline: one corner is cut between (?f9, ?f2) and (?f1, ?f8).
		/// The single modifier defaults to 16667.
		/// </summary>
		private static void WriteEnhancedGeometrySnipSingleCornerRectangle(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f0 ?f10 ?f11 ?f3")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "16667")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f2 L ?f9 ?f2 ?f1 ?f8 ?f1 ?f3 ?f0 ?f3 Z N");

			WriteEquation(writer, ShapeType.SnipSingleCornerRectangle);

			writer
				.EndElement();
		}

		/// <summary>
		/// Only the view box, the stretch points and a text area covering the whole box are
		/// written. There is no path and there are no equations, so the element closes in the same
		/// chain.
		/// </summary>
		private static void WriteEnhancedGeometryTextPath(OdtXmlTextWriter writer, Shape shape)
		{
			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "0 0 21600 21600")
				.WithAttribute("draw:type", "non-primitive")
				.EndElement();
		}

		/// <summary>
		/// The path is a four-point outline with a single modifier, default 25000. Its two glue
		/// points share the y value ?f7.
		/// </summary>
		private static void WriteEnhancedGeometryTrapezoid(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f17 ?f18 ?f19 ?f3")
				.WithAttribute("draw:glue-points", "?f13 ?f7 ?f16 ?f7")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "25000")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f14 ?f2 ?f15 ?f2 ?f1 ?f3 Z N");

			WriteEquation(writer, ShapeType.Trapezoid);

			writer.EndElement();
		}

		/// <summary>
		/// The first modifier is 10800 when height is no greater than width. Otherwise it is 10800
		/// scaled by width over height. For example, width 50 and height 100 give 5400. DownArrow
		/// subtracts this same quantity from 21600.
		/// </summary>
		private static void WriteEnhancedGeometryUpArrow(OdtXmlTextWriter writer, Shape shape)
		{
			var size = shape.Layout.Size;
			var modifier2 = (size.Height <= size.Width) ? (10800) : (int)((10800d / size.Height * size.Width));

			writer
				.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:text-areas", "?f0 ?f7 ?f2 21600")
				.WithAttribute("draw:glue-points", "0 ?f1 21600 ?f1")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", $"{modifier2} 5400")
				.WithAttribute("draw:enhanced-path", "M ?f0 21600 L ?f0 ?f1 0 ?f1 10800 0 21600 ?f1 ?f2 ?f1 ?f2 21600 Z N");

			WriteEquation(writer, ShapeType.UpArrow);

			// The handle follows the same rule as for the down arrow: x comes from the second
			// modifier, limited to 0–10800, and y from the first, limited to 0–21600.
			writer
				.StartElement("draw:handle")
				.WithAttribute("draw:handle-position", "$1 $0")
				.WithAttribute("draw:handle-range-x-minimum", "0")
				.WithAttribute("draw:handle-range-x-maximum", "10800")
				.WithAttribute("draw:handle-range-y-minimum", "0")
				.WithAttribute("draw:handle-range-y-maximum", "21600")
				.EndElement();

			writer.EndElement();
		}

		/// <summary>
		/// The outline has ten points, and both modifiers default to 50000. Six glue points refer
		/// to equations up to f17.
		/// </summary>
		private static void WriteEnhancedGeometryUpDownArrow(OdtXmlTextWriter writer, Shape shape)
		{
			writer.StartElement("draw:enhanced-geometry")
				.WithAttribute("svg:viewBox", "0 0 21600 21600")
				.WithAttribute("draw:path-stretchpoint-x", "21600")
				.WithAttribute("draw:path-stretchpoint-y", "21600")
				.WithAttribute("draw:text-areas", "?f16 ?f19 ?f17 ?f20")
				.WithAttribute("draw:glue-points", "?f0 ?f13 ?f16 ?f6 ?f0 ?f14 ?f1 ?f14 ?f17 ?f6 ?f1 ?f13")
				.WithAttribute("draw:type", "non-primitive")
				.WithAttribute("draw:modifiers", "50000 50000")
				.WithAttribute("draw:enhanced-path", "M ?f0 ?f13 L ?f9 ?f2 ?f1 ?f13 ?f17 ?f13 ?f17 ?f14 ?f1 ?f14 ?f9 ?f3 ?f0 ?f14 ?f16 ?f14 ?f16 ?f13 Z N");

			WriteEquation(writer, ShapeType.UpDownArrow);

			writer.EndElement();
		}

		/// <summary>
		/// A line is written as a draw:connector with svg:x1/y1/x2/y2 endpoints. Example: an
		/// absolute horizontal position of 72 with width 100 gives x1 72 and x2 172, while a
		/// non-absolute vertical position leaves y1 at 0 and y2 equal to the height.
		/// </summary>
		private static void WriteConnectorLine(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape)
		{
			var layout = shape.Layout;
			var x1 = 0d;
			var y1 = 0d;
			// The end point is the layout size, offset by the same position as the start point.
			var x2 = layout.Size.Width;
			var y2 = layout.Size.Height;

			// Only absolute positions move the endpoints; any other position type leaves that axis
			// starting at zero. WriteDrawAttributes still adds svg:x/svg:y from the position
			// values whatever their type.
			if(layout is FloatingLayout floatingLayout)
			{
				if(floatingLayout.HorizontalPosition.PositionType == ImagePositionType.AbsolutePosition)
				{
					x1 = floatingLayout.HorizontalPosition.Value;
					x2 += x1;
				}

				if(floatingLayout.VerticalPosition.PositionType == ImagePositionType.AbsolutePosition)
				{
					y1 = floatingLayout.VerticalPosition.Value;
					y2 += y1;
				}
			}

			writer.StartElement("draw:connector")
				.WithAttribute("draw:type", "line")
				.WithAttribute("svg:x1", x1.ToInchText(LengthUnit.Point))
				.WithAttribute("svg:y1", y1.ToInchText(LengthUnit.Point))
				.WithAttribute("svg:x2", x2.ToInchText(LengthUnit.Point))
				.WithAttribute("svg:y2", y2.ToInchText(LengthUnit.Point));

			WriteDrawAttributes(writer, context, shape);
			WriteTitleAndDesc(writer, shape.Metadata);

			writer
				.EndElement();
		}

		/// <summary>
		/// The order is fixed: first the shape attributes, then the svg:title and svg:desc
		/// children, then the geometry that drawerAction writes. drawerAction is one of the
		/// WriteEnhancedGeometry* methods chosen by WriteShape.
		/// </summary>
		private static void WriteCustomShape(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape,
			Action<OdtXmlTextWriter, Shape> drawerAction)
		{
			writer
				.StartElement("draw:custom-shape");

			// This runs straight after StartElement, so its attributes land on draw:custom-shape
			// before any child element is opened.
			WriteDrawAttributes(writer, context, shape);
			WriteTitleAndDesc(writer, shape.Metadata);
			drawerAction(writer, shape);

			writer
				.EndElement();
		}

		/// <summary>
		/// Writes svg:desc every time, whatever the description holds. There is no check for null
		/// or empty text.
		/// </summary>
		private static void WriteDesc(OdtXmlTextWriter writer, string desc)
		{
			writer
				.StartElement("svg:desc")
				.WithInnerText(desc)
				.EndElement();
		}

		/// <summary>
		/// Writes attributes only, never child elements, which is why every caller invokes it
		/// immediately after starting its element. Sizes are converted from points with ToInchText.
		/// </summary>
		private static void WriteDrawAttributes(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape)
		{
			var size = shape.Layout.Size;
			// When the shape has no entry in ShapeStyleNames, GetValueOrDefault returns the
			// default value rather than throwing.
			var styleName = context.ShapeStyleNames.GetValueOrDefault(shape);

			writer
				.WithAttribute("draw:style-name", styleName)
				.WithAttribute("draw:name", shape.Metadata.Title)
				.WithAttribute("svg:width", size.Width.ToInchText(LengthUnit.Point))
				.WithAttribute("svg:height", size.Height.ToInchText(LengthUnit.Point));

			var transform = shape.Layout.Transform;
			// When exactly one flip is set and there is a rotation, the angle is mirrored as 360 −
			// Rotation; otherwise it is used unchanged. Example: a rotation of 90 with only
			// FlipHorizontal becomes 270. With both flips set or neither, 90 stays 90.
			var rotateAngle = (transform.FlipHorizontal != transform.FlipVertical && transform.Rotation != 0) ?
				(360 - transform.Rotation) : transform.Rotation;

			if(rotateAngle != 0)
			{
				// Degrees become radians here. For example, 270 / 180 * π ≈ 4.712, which is then
				// written negated.
				rotateAngle = rotateAngle / 180 * Math.PI;

				var halfWidth = (size.Width / 2).ToInchText(LengthUnit.Point);
				var halfHeight = (size.Height / 2).ToInchText(LengthUnit.Point);
				// The transform moves the shape's centre to the origin, rotates it about that
				// centre, and moves it back. Each translate uses the half width and half height,
				// with a minus sign added in front for the first one.
				var value = $"translate(-{halfWidth} -{halfHeight}) rotate({(-rotateAngle).ToText()}) translate({halfWidth} {halfHeight})";

				writer.WithAttribute("draw:transform", value);
			}

			// A floating layout is anchored to the paragraph, with svg:x, svg:y and a z-index from
			// RelativeHeight. Any other layout is anchored as a character and gets no position.
			if(shape.Layout is FloatingLayout floatingLayout)
			{
				writer
					.WithAttribute("text:anchor-type", "paragraph")
					.WithAttribute("svg:x", floatingLayout.HorizontalPosition.Value.ToInchText(LengthUnit.Point))
					.WithAttribute("svg:y", floatingLayout.VerticalPosition.Value.ToInchText(LengthUnit.Point))
					.WithAttribute("draw:z-index", floatingLayout.RelativeHeight);
			}
			else
			{
				writer
					.WithAttribute("text:anchor-type", "as-char");
			}
		}

		/// <summary>
		/// Looks up the fixed formula list for the shape type in OdtDrawFormulas, then writes it
		/// through the list overload.
		/// </summary>
		private static void WriteEquation(OdtXmlTextWriter writer, ShapeType shapeType)
		{
			var formulas = OdtDrawFormulas.DrawFormulas[shapeType];

			WriteEquation(writer, formulas);
		}

		/// <summary>
		/// The index counts from 0 in list order, which produces the names f0, f1, … that the
		/// geometry strings refer to as ?f0, ?f1, …. An empty list writes nothing.
		/// </summary>
		private static void WriteEquation(OdtXmlTextWriter writer, List<string> formulas)
		{
			var i = 0;

			foreach(var formula in formulas)
			{
				writer
					.StartElement("draw:equation")
					.WithAttribute("draw:name", $"f{i++}")
					.WithAttribute("draw:formula", formula)
					.EndElement();
			}
		}

		/// <summary>
		/// Stores the name in FillImageNames before writing; if the same picture is passed again,
		/// the later name replaces the earlier one. The href is read from PicturePaths with the
		/// indexer, so the picture must already have a path there.
		/// </summary>
		private static void WriteFillImage(OdtXmlTextWriter writer, OdtWriterContext context, string name, Picture picture)
		{
			context.FillImageNames[picture] = name;

			writer
				.StartElement("draw:fill-image")
				.WithAttribute("draw:name", name)
				.WithAttribute("xlink:href", context.PicturePaths[picture])
				.WithAttribute("xlink:show", "embed")
				.WithAttribute("xlink:actuate", "onload")
				.EndElement();
		}

		/// <summary>
		/// The image is embedded by its path from PicturePaths. The media type comes from the
		/// picture's format through FromPictureFormatToMediaType.
		/// </summary>
		private static void WriteImage(OdtXmlTextWriter writer, OdtWriterContext context, Picture picture)
		{
			var path = context.PicturePaths[picture];
			writer
				.StartElement("draw:image")
				.WithAttribute("xlink:href", path)
				.WithAttribute("xlink:type", "simple")
				.WithAttribute("xlink:show", "embed")
				.WithAttribute("xlink:actuate", "onload")
				.WithAttribute("draw:mime-type", picture.Format.FromPictureFormatToMediaType())
				.EndElement();
		}

		/// <summary>
		/// The text box's blocks are written by BlockContentWriter inside draw:text-box, using the
		/// same writer and context.
		/// </summary>
		private static void WriteTextBox(OdtXmlTextWriter writer, OdtWriterContext context, TextBox textBox)
		{
			writer.StartElement("draw:text-box");
			BlockContentWriter.WriteBlocks(writer, context, textBox.Blocks);
			writer.EndElement();
		}

		/// <summary>
		/// The title is written before the description. Both are always emitted as child elements.
		/// </summary>
		private static void WriteTitleAndDesc(OdtXmlTextWriter writer, DrawingMetadata metadata)
		{
			WriteTitle(writer, metadata.Title);
			WriteDesc(writer, metadata.Description);
		}

		/// <summary>
		/// Names start at f1 and the counter advances only when a fill image is written. For
		/// example, if the pictures are [Picture, Rectangle-shaped, Picture, Oval-shaped], the
		/// output has f1 and f2 with no gaps. FillImageNames is filled here, so anything that reads
		/// it depends on this method having run first.
		/// </summary>
		public static void WriteFillImages(OdtXmlTextWriter writer, OdtWriterContext context)
		{
			var i = 1;

			foreach(Picture picture in context.Document.GetChildElements(true, ElementType.Picture))
			{
				// Only pictures whose ShapeType is something other than Picture are written as
				// named fill images. Pictures with ShapeType Picture are skipped.
				if(picture.ShapeType != ShapeType.Picture)
				{
					WriteFillImage(writer, context, $"f{i++}", picture);
				}
			}
		}

		/// <summary>
		/// Content depends on the shape: a Picture gets a draw:image, a TextBox gets a
		/// draw:text-box, and any other shape gets an empty frame. In every case the title and
		/// description follow the content, and WriteDrawAttributes runs first, so the frame's
		/// attributes precede all of its children.
		/// </summary>
		public static void WriteFrame(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape)
		{
			writer.StartElement("draw:frame");
			WriteDrawAttributes(writer, context, shape);

			if(shape is Picture picture)
			{
				WriteImage(writer, context, picture);
			}
			else if(shape is TextBox textBox)
			{
				WriteTextBox(writer, context, textBox);
			}

			WriteTitleAndDesc(writer, shape.Metadata);

			writer.EndElement();
		}

		/// <summary>
		/// Unlike WriteDrawAttributes, a group gets no svg:width, svg:height, svg:x, svg:y or
		/// transform; only its style name, name, anchor and z-index are written. Each child drawing
		/// is handed to InlineContentWriter.WriteInline inside draw:g, after the group's title and
		/// description.
		/// </summary>
		public static void WriteGroup(OdtXmlTextWriter writer, OdtWriterContext context, Group group)
		{
			var styleName = context.GroupStyleNames.GetValueOrDefault(group);

			writer
				.StartElement("draw:g")
				.WithAttribute("draw:style-name", styleName)
				.WithAttribute("draw:name", group.Metadata.Title);

			if(group.Layout is FloatingLayout floatingLayout)
			{
				writer
					.WithAttribute("text:anchor-type", "paragraph")
					.WithAttribute("draw:z-index", floatingLayout.RelativeHeight);
			}
			else
			{
				writer
					.WithAttribute("text:anchor-type", "as-char");
			}

			WriteTitleAndDesc(writer, group.Metadata);

			foreach(var drawing in group.Drawings)
			{
				InlineContentWriter.WriteInline(writer, context, drawing);
			}

			writer
				.EndElement();
		}

		/// <summary>
		/// ShapeType.Line is the only type written as a connector. Each of the other listed types
		/// pairs with its own geometry method in a custom shape. A type that is not listed here
		/// falls through the switch and writes nothing.
		/// </summary>
		public static void WriteShape(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape)
		{
			switch(shape.ShapeType)
			{
				case ShapeType.Rectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRectangle);
					break;
				case ShapeType.Line:
					WriteConnectorLine(writer, context, shape);
					break;
				case ShapeType.Oval:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryOval);
					break;
				case ShapeType.RoundedRectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRoundedRectangle);
					break;
				case ShapeType.RoundDiagonalCornerRectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRoundDiagonalCornerRectangle);
					break;
				case ShapeType.RoundSingleCornerRectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRoundSingleCornerRectangle);
					break;
				case ShapeType.RoundSameSideCornerRectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRoundSameSideCornerRectangle);
					break;
				case ShapeType.RightArrow:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRightArrow);
					break;
				case ShapeType.DownArrow:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryDownArrow);
					break;
				case ShapeType.LeftArrow:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryLeftArrow);
					break;
				case ShapeType.UpArrow:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryUpArrow);
					break;
				case ShapeType.LeftRightArrow:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryLeftRightArrow);
					break;
				case ShapeType.UpDownArrow:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryUpDownArrow);
					break;
				case ShapeType.RectangularCallout:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRectangularCallout);
					break;
				case ShapeType.RoundedRectangularCallout:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRoundedRectangularCallout);
					break;
				case ShapeType.OvalCallout:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryOvalCallout);
					break;
				case ShapeType.PentagonArrow:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryPentagonArrow);
					break;
				case ShapeType.Trapezoid:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryTrapezoid);
					break;
				case ShapeType.Parallelogram:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryParallelogram);
					break;
				case ShapeType.Diamond:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryDiamond);
					break;
				case ShapeType.RightTriangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryRightTriangle);
					break;
				case ShapeType.IsoscelesTriangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryIsoscelesTriangle);
					break;
				case ShapeType.SnipSingleCornerRectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometrySnipSingleCornerRectangle);
					break;
				case ShapeType.SnipSameSideCornerRectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometrySnipSameSideCornerRectangle);
					break;
				case ShapeType.SnipDiagonalCornerRectangle:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometrySnipDiagonalCornerRectangle);
					break;
				case ShapeType.Pentagon:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryPentagon);
					break;
				case ShapeType.Hexagon:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryHexagon);
					break;
				case ShapeType.Octagon:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryOctagon);
					break;
				case ShapeType.FlowchartManualInput:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryFlowchartManualInput);
					break;
				case ShapeType.FlowchartProcess:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryFlowchartProcess);
					break;
				case ShapeType.FlowchartDecision:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryFlowchartDecision);
					break;
				case ShapeType.TextPath:
					WriteCustomShape(writer, context, shape, WriteEnhancedGeometryTextPath);
					break;
				case ShapeType.Custom:
					// A Custom shape is written only when its Tag holds an OdtEnhancedGeometry,
					// which guarantees the cast in WriteEnhancedGeometryCustom succeeds. Otherwise
					// nothing is written for it.
					if(shape.Tag is OdtEnhancedGeometry)
					{
						WriteCustomShape(writer, context, shape, WriteEnhancedGeometryCustom);
					}
					break;
			}
		}

		/// <summary>
		/// Public so that other writers can emit svg:title as well. WriteTitleAndDesc uses it for
		/// every shape, frame, connector and group written here.
		/// </summary>
		public static void WriteTitle(OdtXmlTextWriter writer, string title)
		{
			writer
				.StartElement("svg:title")
				.WithInnerText(title)
				.EndElement();
		}
	}
}
