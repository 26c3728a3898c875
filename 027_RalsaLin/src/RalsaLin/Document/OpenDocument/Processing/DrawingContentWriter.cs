/*
 * Turns drawing objects into OpenDocument draw XML through an OdtXmlTextWriter. WriteShape picks a
 * writer by ShapeType: a line becomes a draw:connector, and every other handled type becomes a
 * draw:custom-shape carrying the shared draw attributes, a title and description, and a
 * draw:enhanced-geometry child. Each preset geometry writer emits fixed viewBox, path and
 * text-area strings whose ?fN tokens refer to equations numbered f0 upward from OdtDrawFormulas.
 * For the four single arrows, the first modifier is computed from the shape's width and height.
 * Pictures and text boxes go through WriteFrame, groups through WriteGroup (children via
 * InlineContentWriter), and fill images through WriteFillImages. Shared state (style names,
 * picture paths, fill image names) lives in the OdtWriterContext passed in, and each method closes
 * every element it opens.
 */
using RalsaLin.Document.Drawing;
using RalsaLin.Document.OpenDocument.Models;
using System;
using System.Collections.Generic;

namespace RalsaLin.Document.OpenDocument.Processing {
    /// <summary>
    /// The class holds no fields, so calls do not depend on each other except through the
    /// OdtWriterContext they share.
    /// </summary>
    internal static class DrawingContentWriter {
        private static void WriteEnhancedGeometryCustom(OdtXmlTextWriter writer, Shape shape) {
            // WriteShape checks that Tag is an OdtEnhancedGeometry before passing this method, so
            // that cast succeeds on that path; a direct call with a Tag of another type throws
            // InvalidCastException, and a null Tag fails on the Attributes access below.
            var geometry = (OdtEnhancedGeometry)shape.Tag;
            writer.StartElement("draw:enhanced-geometry");
            // Attributes are copied in the order the collection enumerates them, so the element
            // carries whatever viewBox, path, modifiers and text areas the geometry holds; this
            // method adds no defaults of its own.
            foreach(var keyValuePair in geometry.Attributes) {
                writer.WithAttribute(keyValuePair.Key, keyValuePair.Value);
            }
            // Equations come from the geometry's own Formulas list rather than the shared table,
            // numbered f0 upward, so the ?fN tokens in the copied attributes keep resolving as
            // long as Formulas keeps its order. No draw:handle is written for custom geometry.
            WriteEquation(writer, geometry.Formulas);
            writer.EndElement();
        }

        /// <summary>
        /// Each preset writer follows one pattern: open draw:enhanced-geometry, write fixed
        /// attribute strings, append the shape's equations, close the element. The ?fN tokens in
        /// text-areas, glue-points and enhanced-path name the equations WriteEquation emits as f0,
        /// f1 and so on, so these strings and the OdtDrawFormulas list for the shape have to change
        /// together.
        /// </summary>
        private static void WriteEnhancedGeometryDiamond(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f10 ?f6 ?f12 ?f13");
            writer.WithAttribute("draw:type", "non-primitive");
            // The highest token here is ?f11, so the Diamond formula list needs at least twelve
            // entries for every reference to resolve.
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f7 L ?f11 ?f2 ?f1 ?f7 ?f11 ?f3 Z N");
            // The enum value passed here selects the formula list; passing another shape's type
            // would renumber every ?fN token against the wrong formulas.
            WriteEquation(writer, ShapeType.Diamond);
            writer.EndElement();
        }

        private static void WriteEnhancedGeometryDownArrow(OdtXmlTextWriter writer, Shape shape) {
            var size = shape.Layout.Size;
            // The first modifier follows the shape's aspect ratio. If the height does not exceed
            // the width it is 10800; otherwise it is 21600 minus 10800 scaled by width over
            // height, truncated by the int cast. For width 100 and height 200: 10800 / 200 * 100 =
            // 5400, giving 16200. The division only runs when height exceeds width, so a zero
            // height with a non-negative width takes the 10800 branch.
            int modifiersValue = size.Height <= size.Width
                ? 10800
                : (int)(21600 - 10800d / size.Height * size.Width);
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:text-areas", "?f0 0 ?f2 ?f5");
            writer.WithAttribute("draw:glue-points", "0 ?f1 21600 ?f1");
            writer.WithAttribute("draw:type", "non-primitive");
            // The computed value goes first and the fixed 5400 second; ODF formulas and handles
            // read these as $0 and $1.
            writer.WithAttribute("draw:modifiers", $"{modifiersValue} 5400");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 0 L ?f0 ?f1 0 ?f1 10800 21600 21600 ?f1 ?f2 ?f1 ?f2 0 Z N");
            WriteEquation(writer, ShapeType.DownArrow);
            // The handle is nested inside draw:enhanced-geometry after the equations. Its position
            // puts $1 on the x axis and $0 on the y axis, with x bounded to 0..10800 and y to
            // 0..21600 in viewBox units.
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-position", "$1 $0");
            writer.WithAttribute("draw:handle-range-x-minimum", "0");
            writer.WithAttribute("draw:handle-range-x-maximum", "10800");
            writer.WithAttribute("draw:handle-range-y-minimum", "0");
            writer.WithAttribute("draw:handle-range-y-maximum", "21600");
            // This EndElement closes draw:handle; the next one closes the draw:enhanced-geometry
            // opened above, leaving the caller's draw:custom-shape open for WriteCustomShape to
            // close.
            writer.EndElement();
            writer.EndElement();
        }

        /// <summary>
        /// The viewBox is 2 by 2, so the literal path points 0, 1 and 2 span the whole box and need
        /// no equations; only text-areas refers to formulas, through ?f15.
        /// </summary>
        private static void WriteEnhancedGeometryFlowchartDecision(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 2 2");
            writer.WithAttribute("draw:text-areas", "?f12 ?f14 ?f13 ?f15");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:enhanced-path", "M 0 1 L 1 0 2 1 1 2 Z N");
            WriteEquation(writer, ShapeType.FlowchartDecision);
            writer.EndElement();
        }

        /// <summary>
        /// The viewBox is 5 by 5, and the path uses literal coordinates in those units; the single
        /// glue point and the text area come from equations, up to ?f16.
        /// </summary>
        private static void WriteEnhancedGeometryFlowchartManualInput(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 5 5");
            writer.WithAttribute("draw:text-areas", "?f13 ?f15 ?f14 ?f16");
            writer.WithAttribute("draw:glue-points", "?f11 ?f12");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:enhanced-path", "M 0 1 L 5 0 5 5 0 5 Z N");
            WriteEquation(writer, ShapeType.FlowchartManualInput);
            writer.EndElement();
        }

        /// <summary>
        /// The viewBox is 1 by 1, so the path is the unit square; equations are written only for
        /// the text-area tokens ?f8 to ?f11.
        /// </summary>
        private static void WriteEnhancedGeometryFlowchartProcess(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 1 1");
            writer.WithAttribute("draw:text-areas", "?f8 ?f10 ?f9 ?f11");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:enhanced-path", "M 0 0 L 1 0 1 1 0 1 Z N");
            WriteEquation(writer, ShapeType.FlowchartProcess);
            writer.EndElement();
        }

        /// <summary>
        /// The modifiers here are the fixed string "25000 0" and do not depend on the shape size,
        /// unlike the single arrows. The four glue points are given as x/y token pairs.
        /// </summary>
        private static void WriteEnhancedGeometryHexagon(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f33 ?f34 ?f35 ?f36");
            writer.WithAttribute("draw:glue-points", "?f16 ?f24 ?f15 ?f24 ?f15 ?f23 ?f16 ?f23");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "25000 0");
            writer.WithAttribute("draw:enhanced-path", "M ?f2 ?f8 L ?f15 ?f23 ?f16 ?f23 ?f3 ?f8 ?f16 ?f24 ?f15 ?f24 Z N");
            WriteEquation(writer, ShapeType.Hexagon);
            writer.EndElement();
        }

        /// <summary>
        /// One fixed modifier, 50000. The glue-points string holds six x/y pairs drawn from ?f0 to
        /// ?f12, so the IsoscelesTriangle formula list needs at least thirteen entries.
        /// </summary>
        private static void WriteEnhancedGeometryIsoscelesTriangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f10 ?f6 ?f12 ?f3");
            writer.WithAttribute("draw:glue-points", "?f11 ?f2 ?f10 ?f6 ?f0 ?f3 ?f11 ?f3 ?f1 ?f3 ?f12 ?f6");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "50000");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f11 ?f2 ?f1 ?f3 Z N");
            WriteEquation(writer, ShapeType.IsoscelesTriangle);
            writer.EndElement();
        }

        private static void WriteEnhancedGeometryLeftArrow(OdtXmlTextWriter writer, Shape shape) {
            var size = shape.Layout.Size;
            // Mirrors the down arrow with the axes swapped and without subtracting from 21600. If
            // width does not exceed height the value is 10800; otherwise it is 10800 scaled by
            // height over width. For width 300 and height 100: 10800 / 300 * 100 = 3600. A zero
            // width with a non-negative height takes the 10800 branch, so the division never sees
            // it.
            int modifiersValue = size.Width <= size.Height
                ? 10800
                : (int)(10800d / size.Width * size.Height);
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:text-areas", "?f7 ?f0 21600 ?f2");
            writer.WithAttribute("draw:glue-points", "?f1 0 ?f1 21600");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", $"{modifiersValue} 5400");
            writer.WithAttribute("draw:enhanced-path", "M 21600 ?f0 L ?f1 ?f0 ?f1 0 0 10800 ?f1 21600 ?f1 ?f2 21600 ?f2 Z N");
            WriteEquation(writer, ShapeType.LeftArrow);
            // The handle maps $1 to x and $0 to y, with x bounded to 0..21600 and y to 0..10800;
            // the right arrow writes the opposite order and the same ranges.
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-position", "$1 $0");
            writer.WithAttribute("draw:handle-range-x-minimum", "0");
            writer.WithAttribute("draw:handle-range-x-maximum", "21600");
            writer.WithAttribute("draw:handle-range-y-minimum", "0");
            writer.WithAttribute("draw:handle-range-y-maximum", "10800");
            writer.EndElement();
            writer.EndElement();
        }

        /// <summary>
        /// Both modifiers are fixed at 50000 and the shape argument is not read, so every
        /// left-right arrow is written with the same geometry whatever its size. No handle is
        /// written.
        /// </summary>
        private static void WriteEnhancedGeometryLeftRightArrow(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f19 ?f16 ?f20 ?f17");
            writer.WithAttribute("draw:glue-points", "?f14 ?f2 ?f9 ?f16 ?f13 ?f2 ?f13 ?f3 ?f9 ?f17 ?f14 ?f3");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "50000 50000");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f6 L ?f13 ?f2 ?f13 ?f16 ?f14 ?f16 ?f14 ?f2 ?f1 ?f6 ?f14 ?f3 ?f14 ?f17 ?f13 ?f17 ?f13 ?f3 Z N");
            WriteEquation(writer, ShapeType.LeftRightArrow);
            writer.EndElement();
        }

        /// <summary>
        /// One fixed modifier, 29289. The path and the eight glue points reuse the same tokens, so
        /// the corners and glue points come from the same equations.
        /// </summary>
        private static void WriteEnhancedGeometryOctagon(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f11 ?f11 ?f12 ?f13");
            writer.WithAttribute("draw:glue-points", "?f1 ?f8 ?f1 ?f10 ?f9 ?f3 ?f8 ?f3 ?f0 ?f10 ?f0 ?f8 ?f8 ?f2 ?f9 ?f2");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "29289");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f8 L ?f8 ?f2 ?f9 ?f2 ?f1 ?f8 ?f1 ?f10 ?f9 ?f3 ?f8 ?f3 ?f0 ?f10 Z N");
            WriteEquation(writer, ShapeType.Octagon);
            writer.EndElement();
        }

        /// <summary>
        /// The path uses A and W arc commands with tokens as high as ?f72, so the Oval formula list
        /// needs at least seventy-three entries. Attribute order differs from the other presets,
        /// with draw:type first, which does not change the resulting element.
        /// </summary>
        private static void WriteEnhancedGeometryOval(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f22 ?f24 ?f23 ?f25");
            writer.WithAttribute("draw:glue-points", "?f22 ?f24 ?f22 ?f25 ?f23 ?f25 ?f23 ?f24");
            writer.WithAttribute("draw:enhanced-path", "M ?f2 ?f8 A ?f65 ?f66 ?f67 ?f68 ?f2 ?f8 ?f62 ?f64 W ?f69 ?f70 ?f71 ?f72 ?f2 ?f8 ?f62 ?f64 Z N");
            WriteEquation(writer, ShapeType.Oval);
            // This handle gives only a position, $0 on x and $1 on y, with no range attributes,
            // unlike the arrow handles.
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-position", "$0 $1");
            writer.EndElement();
            writer.EndElement();
        }

        /// <summary>
        /// The text area and the first four glue points are literal viewBox coordinates; only the
        /// fifth glue point, ?f14 ?f15, comes from equations. The path draws a W arc across the
        /// full 21600 box, then a line to that same computed point.
        /// </summary>
        private static void WriteEnhancedGeometryOvalCallout(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:text-areas", "3200 3200 18400 18400");
            writer.WithAttribute("draw:glue-points", "3160 3160 3160 18440 18440 18440 18440 3160 ?f14 ?f15");
            writer.WithAttribute("draw:type", "non-primitive");
            // Fixed modifiers, 6300 then 24300; the same pair is used by both rectangular
            // callouts.
            writer.WithAttribute("draw:modifiers", "6300 24300");
            writer.WithAttribute("draw:enhanced-path", "W 0 0 21600 21600 ?f22 ?f23 ?f18 ?f19 L ?f14 ?f15 Z N");
            WriteEquation(writer, ShapeType.OvalCallout);
            writer.EndElement();
        }

        /// <summary>
        /// Glue points and text areas draw on equations up to ?f27, so the Parallelogram formula
        /// list needs at least twenty-eight entries; the single modifier is fixed at 25000.
        /// </summary>
        private static void WriteEnhancedGeometryParallelogram(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f21 ?f22 ?f23 ?f24");
            writer.WithAttribute("draw:glue-points", "?f9 ?f27 ?f18 ?f2 ?f15 ?f6 ?f17 ?f3 ?f9 ?f26 ?f13 ?f6");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "25000");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f14 ?f2 ?f1 ?f2 ?f16 ?f3 Z N");
            WriteEquation(writer, ShapeType.Parallelogram);
            writer.EndElement();
        }

        /// <summary>
        /// Both modifiers are written as 0, and the path closes five points taken entirely from
        /// equations up to ?f40 in the text area.
        /// </summary>
        private static void WriteEnhancedGeometryPentagon(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f35 ?f40 ?f36 ?f39");
            writer.WithAttribute("draw:glue-points", "?f34 ?f38 ?f35 ?f39 ?f36 ?f39 ?f37 ?f38");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "0 0");
            writer.WithAttribute("draw:enhanced-path", "M ?f34 ?f38 L ?f11 ?f4 ?f37 ?f38 ?f36 ?f39 ?f35 ?f39 Z N");
            WriteEquation(writer, ShapeType.Pentagon);
            writer.EndElement();
        }

        /// <summary>
        /// One fixed modifier, 50000; the path's five points and the two glue points come from
        /// equations up to ?f13.
        /// </summary>
        private static void WriteEnhancedGeometryPentagonArrow(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f0 ?f2 ?f12 ?f3");
            writer.WithAttribute("draw:glue-points", "?f13 ?f2 ?f13 ?f3");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "50000");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f2 L ?f11 ?f2 ?f1 ?f6 ?f11 ?f3 ?f0 ?f3 Z N");
            WriteEquation(writer, ShapeType.PentagonArrow);
            writer.EndElement();
        }

        /// <summary>
        /// The only preset besides TextPath with no WriteEquation call: its path uses literal
        /// corners of the 21600 box, so there is no ?fN token to resolve. It also writes no
        /// text-areas, glue-points or modifiers.
        /// </summary>
        private static void WriteEnhancedGeometryRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:enhanced-path", "M 0 0 L 21600 0 21600 21600 0 21600 Z N");
            writer.EndElement();
        }

        /// <summary>
        /// The path alternates literal edge points with computed points ?f2 to ?f17, and the glue
        /// point uses ?f40 ?f41, so the RectangularCallout formula list needs at least forty-two
        /// entries. The text area is the whole viewBox.
        /// </summary>
        private static void WriteEnhancedGeometryRectangularCallout(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:text-areas", "0 0 21600 21600");
            writer.WithAttribute("draw:glue-points", "?f40 ?f41");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "6300 24300");
            writer.WithAttribute("draw:enhanced-path", "M 0 0 L 0 3590 ?f2 ?f3 0 8970 0 12630 ?f4 ?f5 0 18010 0 21600 3590 21600 ?f6 ?f7 8970 21600 12630 21600 ?f8 ?f9 18010 21600 21600 21600 21600 18010 ?f10 ?f11 21600 12630 21600 8970 ?f12 ?f13 21600 3590 21600 0 18010 0 ?f14 ?f15 12630 0 8970 0 ?f16 ?f17 3590 0 0 0 Z N");
            WriteEquation(writer, ShapeType.RectangularCallout);
            // A position-only handle, $0 on x and $1 on y, with no ranges.
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-position", "$0 $1");
            writer.EndElement();
            writer.EndElement();
        }

        private static void WriteEnhancedGeometryRightArrow(OdtXmlTextWriter writer, Shape shape) {
            var size = shape.Layout.Size;
            // If width does not exceed height the value is 10800; otherwise it is 21600 minus
            // 10800 scaled by height over width, truncated. For width 200 and height 100: 10800 /
            // 200 * 100 = 5400, giving 16200. Compared with the left arrow the result is 21600
            // minus that value rather than the value itself.
            int modifiersValue = size.Width <= size.Height
                ? 10800
                : (int)(21600 - 10800d / size.Width * size.Height);
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:text-areas", "0 ?f0 ?f5 ?f2");
            writer.WithAttribute("draw:glue-points", "?f1 0 ?f1 21600");
            writer.WithAttribute("draw:modifiers", $"{modifiersValue} 5400");
            writer.WithAttribute("draw:enhanced-path", "M 0 ?f0 L ?f1 ?f0 ?f1 0 21600 10800 ?f1 21600 ?f1 ?f2 0 ?f2 Z N");
            WriteEquation(writer, ShapeType.RightArrow);
            // Unlike the left arrow, the handle position maps $0 to x and $1 to y; ranges match
            // it, x 0..21600 and y 0..10800.
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-position", "$0 $1");
            writer.WithAttribute("draw:handle-range-x-minimum", "0");
            writer.WithAttribute("draw:handle-range-x-maximum", "21600");
            writer.WithAttribute("draw:handle-range-y-minimum", "0");
            writer.WithAttribute("draw:handle-range-y-maximum", "10800");
            writer.EndElement();
            writer.EndElement();
        }

        /// <summary>
        /// No modifiers attribute is written, so the equations for this shape cannot be tuned from
        /// the document; the four glue points and text area come from tokens up to ?f13.
        /// </summary>
        private static void WriteEnhancedGeometryRightTriangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f9 ?f11 ?f12 ?f13");
            writer.WithAttribute("draw:glue-points", "?f0 ?f2 ?f0 ?f3 ?f1 ?f3 ?f10 ?f6");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f0 ?f2 ?f1 ?f3 Z N");
            WriteEquation(writer, ShapeType.RightTriangle);
            writer.EndElement();
        }

        /// <summary>
        /// Tokens reach ?f198, so the RoundDiagonalCornerRectangle formula list needs at least one
        /// hundred ninety-nine entries. The path text is close to RoundSameSideCornerRectangle's,
        /// but each resolves against its own formula list, so equal token numbers need not mean
        /// equal values.
        /// </summary>
        private static void WriteEnhancedGeometryRoundDiagonalCornerRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f20 ?f20 ?f21 ?f22");
            writer.WithAttribute("draw:type", "non-primitive");
            // Modifiers are fixed at 16667 and 0, the same pair as the same-side rounded
            // rectangle.
            writer.WithAttribute("draw:modifiers", "16667 0");
            writer.WithAttribute("draw:enhanced-path", "M ?f13 ?f5 L ?f16 ?f5 A ?f62 ?f63 ?f64 ?f65 ?f16 ?f5 ?f59 ?f61 W ?f66 ?f67 ?f68 ?f69 ?f16 ?f5 ?f59 ?f61 L ?f4 ?f14 A ?f105 ?f106 ?f107 ?f108 ?f4 ?f14 ?f102 ?f104 W ?f109 ?f110 ?f111 ?f112 ?f4 ?f14 ?f102 ?f104 L ?f15 ?f6 A ?f148 ?f149 ?f150 ?f151 ?f15 ?f6 ?f145 ?f147 W ?f152 ?f153 ?f154 ?f155 ?f15 ?f6 ?f145 ?f147 L ?f3 ?f13 A ?f191 ?f192 ?f193 ?f194 ?f3 ?f13 ?f188 ?f190 W ?f195 ?f196 ?f197 ?f198 ?f3 ?f13 ?f188 ?f190 Z N");
            WriteEquation(writer, ShapeType.RoundDiagonalCornerRectangle);
            writer.EndElement();
        }

        /// <summary>
        /// This is the only preset with stretch points at 10800 instead of 21600. The path uses X
        /// and Y quarter-arc commands between straight runs, with tokens up to ?f10 and one
        /// modifier fixed at 3600.
        /// </summary>
        private static void WriteEnhancedGeometryRoundedRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "10800");
            writer.WithAttribute("draw:path-stretchpoint-y", "10800");
            writer.WithAttribute("draw:text-areas", "?f3 ?f4 ?f5 ?f6");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "3600");
            writer.WithAttribute("draw:enhanced-path", "M ?f7 0 X 0 ?f8 L 0 ?f9 Y ?f7 21600 L ?f10 21600 X 21600 ?f9 L 21600 ?f8 Y ?f10 0 Z N");
            WriteEquation(writer, ShapeType.RoundedRectangle);
            // The handle sets handle-switched, positions $0 against the keyword top, and bounds
            // only x, to 0..10800; no y range is written.
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-switched", "true");
            writer.WithAttribute("draw:handle-position", "$0 top");
            writer.WithAttribute("draw:handle-range-x-minimum", "0");
            writer.WithAttribute("draw:handle-range-x-maximum", "10800");
            writer.EndElement();
            writer.EndElement();
        }

        /// <summary>
        /// The text area is inset 800 units from each side of the 21600 box, and the path adds X
        /// and Y corner arcs to the rectangular callout's outline while keeping the same computed
        /// points ?f2 to ?f17 and glue point ?f40 ?f41.
        /// </summary>
        private static void WriteEnhancedGeometryRoundedRectangularCallout(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:text-areas", "800 800 20800 20800");
            writer.WithAttribute("draw:glue-points", "?f40 ?f41");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "6300 24300");
            writer.WithAttribute("draw:enhanced-path", "M 3590 0 X 0 3590 L ?f2 ?f3 0 8970 0 12630 ?f4 ?f5 0 18010 Y 3590 21600 L ?f6 ?f7 8970 21600 12630 21600 ?f8 ?f9 18010 21600 X 21600 18010 L ?f10 ?f11 21600 12630 21600 8970 ?f12 ?f13 21600 3590 Y 18010 0 L ?f14 ?f15 12630 0 8970 0 ?f16 ?f17 Z N");
            WriteEquation(writer, ShapeType.RoundedRectangularCallout);
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-position", "$0 $1");
            writer.EndElement();
            writer.EndElement();
        }

        /// <summary>
        /// Tokens reach ?f198 as in the diagonal variant, so its formula list also needs at least
        /// one hundred ninety-nine entries; only a few token numbers in the path differ between the
        /// two strings.
        /// </summary>
        private static void WriteEnhancedGeometryRoundSameSideCornerRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f20 ?f18 ?f21 ?f22");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "16667 0");
            writer.WithAttribute("draw:enhanced-path", "M ?f13 ?f5 L ?f14 ?f5 A ?f62 ?f63 ?f64 ?f65 ?f14 ?f5 ?f59 ?f61 W ?f66 ?f67 ?f68 ?f69 ?f14 ?f5 ?f59 ?f61 L ?f4 ?f16 A ?f105 ?f106 ?f107 ?f108 ?f4 ?f16 ?f102 ?f104 W ?f109 ?f110 ?f111 ?f112 ?f4 ?f16 ?f102 ?f104 L ?f15 ?f6 A ?f148 ?f149 ?f150 ?f151 ?f15 ?f6 ?f145 ?f147 W ?f152 ?f153 ?f154 ?f155 ?f15 ?f6 ?f145 ?f147 L ?f3 ?f13 A ?f191 ?f192 ?f193 ?f194 ?f3 ?f13 ?f188 ?f190 W ?f195 ?f196 ?f197 ?f198 ?f3 ?f13 ?f188 ?f190 Z N");
            WriteEquation(writer, ShapeType.RoundSameSideCornerRectangle);
            writer.EndElement();
        }

        /// <summary>
        /// One rounded corner drawn with A and W commands; tokens reach ?f62, so the
        /// RoundSingleCornerRectangle formula list needs at least sixty-three entries.
        /// </summary>
        private static void WriteEnhancedGeometryRoundSingleCornerRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f3 ?f5 ?f15 ?f6");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "16667");
            writer.WithAttribute("draw:enhanced-path", "M ?f3 ?f5 L ?f13 ?f5 A ?f55 ?f56 ?f57 ?f58 ?f13 ?f5 ?f52 ?f54 W ?f59 ?f60 ?f61 ?f62 ?f13 ?f5 ?f52 ?f54 L ?f4 ?f6 ?f3 ?f6 Z N");
            WriteEquation(writer, ShapeType.RoundSingleCornerRectangle);
            writer.EndElement();
        }

        /// <summary>
        /// The modifiers are written as 0 then 16667, the reverse of the same-side snip variant's
        /// 16667 then 0.
        /// </summary>
        private static void WriteEnhancedGeometrySnipDiagonalCornerRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f17 ?f17 ?f18 ?f19");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "0 16667");
            writer.WithAttribute("draw:enhanced-path", "M ?f9 ?f2 L ?f13 ?f2 ?f1 ?f12 ?f1 ?f11 ?f10 ?f3 ?f12 ?f3 ?f0 ?f14 ?f0 ?f9 Z N");
            WriteEquation(writer, ShapeType.SnipDiagonalCornerRectangle);
            writer.EndElement();
        }

        /// <summary>
        /// A straight-line outline of eight points from equations up to ?f19 in the text area;
        /// modifiers fixed at 16667 and 0.
        /// </summary>
        private static void WriteEnhancedGeometrySnipSameSideCornerRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f16 ?f18 ?f17 ?f19");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "16667 0");
            writer.WithAttribute("draw:enhanced-path", "M ?f9 ?f2 L ?f10 ?f2 ?f1 ?f9 ?f1 ?f13 ?f12 ?f3 ?f11 ?f3 ?f0 ?f13 ?f0 ?f9 Z N");
            WriteEquation(writer, ShapeType.SnipSameSideCornerRectangle);
            writer.EndElement();
        }

        /// <summary>
        /// Five straight-line points from equations up to ?f11, with one modifier fixed at 16667.
        /// </summary>
        private static void WriteEnhancedGeometrySnipSingleCornerRectangle(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f0 ?f10 ?f11 ?f3");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "16667");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f2 L ?f9 ?f2 ?f1 ?f8 ?f1 ?f3 ?f0 ?f3 Z N");
            WriteEquation(writer, ShapeType.SnipSingleCornerRectangle);
            writer.EndElement();
        }

        /// <summary>
        /// No enhanced-path and no equations are written; only the box size, stretch points and a
        /// text area covering the whole 21600 box.
        /// </summary>
        private static void WriteEnhancedGeometryTextPath(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "0 0 21600 21600");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.EndElement();
        }

        /// <summary>
        /// One fixed modifier, 25000; the four path points, two glue points and text area come from
        /// equations up to ?f19.
        /// </summary>
        private static void WriteEnhancedGeometryTrapezoid(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f17 ?f18 ?f19 ?f3");
            writer.WithAttribute("draw:glue-points", "?f13 ?f7 ?f16 ?f7");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "25000");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f3 L ?f14 ?f2 ?f15 ?f2 ?f1 ?f3 Z N");
            WriteEquation(writer, ShapeType.Trapezoid);
            writer.EndElement();
        }

        private static void WriteEnhancedGeometryUpArrow(OdtXmlTextWriter writer, Shape shape) {
            var size = shape.Layout.Size;
            // If height does not exceed width the value is 10800; otherwise it is 10800 scaled by
            // width over height, truncated. For height 400 and width 100: 10800 / 400 * 100 =
            // 2700. For height 700 and width 300 the product is about 4628.57, which the int cast
            // truncates to 4628.
            int modifiersValue = size.Height <= size.Width
                ? 10800
                : (int)(10800d / size.Height * size.Width);
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:text-areas", "?f0 ?f7 ?f2 21600");
            writer.WithAttribute("draw:glue-points", "0 ?f1 21600 ?f1");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", $"{modifiersValue} 5400");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 21600 L ?f0 ?f1 0 ?f1 10800 0 21600 ?f1 ?f2 ?f1 ?f2 21600 Z N");
            WriteEquation(writer, ShapeType.UpArrow);
            // Same handle layout as the down arrow: $1 on x, $0 on y, x bounded to 0..10800 and y
            // to 0..21600.
            writer.StartElement("draw:handle");
            writer.WithAttribute("draw:handle-position", "$1 $0");
            writer.WithAttribute("draw:handle-range-x-minimum", "0");
            writer.WithAttribute("draw:handle-range-x-maximum", "10800");
            writer.WithAttribute("draw:handle-range-y-minimum", "0");
            writer.WithAttribute("draw:handle-range-y-maximum", "21600");
            writer.EndElement();
            writer.EndElement();
        }

        /// <summary>
        /// Both modifiers are fixed at 50000 and the shape argument is not read. The six glue
        /// points come from equations up to ?f17, and no handle is written.
        /// </summary>
        private static void WriteEnhancedGeometryUpDownArrow(OdtXmlTextWriter writer, Shape shape) {
            writer.StartElement("draw:enhanced-geometry");
            writer.WithAttribute("svg:viewBox", "0 0 21600 21600");
            writer.WithAttribute("draw:path-stretchpoint-x", "21600");
            writer.WithAttribute("draw:path-stretchpoint-y", "21600");
            writer.WithAttribute("draw:text-areas", "?f16 ?f19 ?f17 ?f20");
            writer.WithAttribute("draw:glue-points", "?f0 ?f13 ?f16 ?f6 ?f0 ?f14 ?f1 ?f14 ?f17 ?f6 ?f1 ?f13");
            writer.WithAttribute("draw:type", "non-primitive");
            writer.WithAttribute("draw:modifiers", "50000 50000");
            writer.WithAttribute("draw:enhanced-path", "M ?f0 ?f13 L ?f9 ?f2 ?f1 ?f13 ?f17 ?f13 ?f17 ?f14 ?f1 ?f14 ?f9 ?f3 ?f0 ?f14 ?f16 ?f14 ?f16 ?f13 Z N");
            WriteEquation(writer, ShapeType.UpDownArrow);
            writer.EndElement();
        }

        /// <summary>
        /// A line is written as a draw:connector rather than a custom shape. Its start point is the
        /// floating offset only when that offset is a plain distance; for any other position type,
        /// or for an inline layout, it stays at 0. The end point is the layout size, offset by the
        /// same distance.
        /// </summary>
        private static void WriteConnectorLine(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape) {
            var layout = shape.Layout;
            double x1 = 0;
            double y1 = 0;
            // With no floating offset the line runs from the origin to the layout's width and
            // height; for a 72 by 36 shape that is (0,0) to (72,36), passed to ToInchText as
            // points.
            double x2 = layout.Size.Width;
            double y2 = layout.Size.Height;
            if(layout is FloatingLayout floatingLayout) {
                // Each axis is checked separately. With an absolute horizontal offset of 10 and
                // width 72, x1 becomes 10 and x2 82, while a non-absolute vertical position leaves
                // y1 at 0 and y2 at the height.
                if(floatingLayout.HorizontalPosition.PositionType == HorizontalPositionType.Absolute) {
                    x1 = floatingLayout.HorizontalPosition.Value;
                    x2 += x1;
                }
                if(floatingLayout.VerticalPosition.PositionType == VerticalPositionType.Absolute) {
                    y1 = floatingLayout.VerticalPosition.Value;
                    y2 += y1;
                }
            }
            writer.StartElement("draw:connector");
            writer.WithAttribute("draw:type", "line");
            // All four coordinates go through ToInchText with LengthUnit.Point, the same unit used
            // for size and position in WriteDrawAttributes.
            writer.WithAttribute("svg:x1", x1.ToInchText(LengthUnit.Point));
            writer.WithAttribute("svg:y1", y1.ToInchText(LengthUnit.Point));
            writer.WithAttribute("svg:x2", x2.ToInchText(LengthUnit.Point));
            writer.WithAttribute("svg:y2", y2.ToInchText(LengthUnit.Point));
            // The shared attributes still add svg:width, svg:height, any rotation transform and,
            // for a floating layout, svg:x and svg:y taken from the position values whatever their
            // position type.
            WriteDrawAttributes(writer, context, shape);
            WriteTitleAndDesc(writer, shape.Metadata);
            writer.EndElement();
        }

        /// <summary>
        /// The caller supplies the geometry writer as drawerAction. Output order is fixed:
        /// attributes on the draw:custom-shape start tag, then title and description, then the
        /// geometry child from drawerAction.
        /// </summary>
        private static void WriteCustomShape(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape, Action<OdtXmlTextWriter, Shape> drawerAction) {
            writer.StartElement("draw:custom-shape");
            // Attributes have to be written right after StartElement and before any child element,
            // since they belong to the draw:custom-shape start tag.
            WriteDrawAttributes(writer, context, shape);
            WriteTitleAndDesc(writer, shape.Metadata);
            drawerAction.Invoke(writer, shape);
            writer.EndElement();
        }

        /// <summary>
        /// Writes the description text as the inner text of svg:desc; the caller decides where in
        /// the element it appears.
        /// </summary>
        private static void WriteDesc(OdtXmlTextWriter writer, string desc) {
            writer.StartElement("svg:desc");
            writer.WithInnerText(desc);
            writer.EndElement();
        }

        private static void WriteDrawAttributes(
            OdtXmlTextWriter writer,
            OdtWriterContext context,
            Shape shape) {
            var size = shape.Layout.Size;
            var transform = shape.Layout.Transform;
            // GetValueOrDefault passes the default string value on when the shape has no entry in
            // ShapeStyleNames, so style names have to be registered before shapes are written for
            // the attribute to carry a name.
            string styleNameKey = context.ShapeStyleNames.GetValueOrDefault(shape);
            writer.WithAttribute("draw:style-name", styleNameKey);
            writer.WithAttribute("draw:name", shape.Metadata.Title);
            writer.WithAttribute("svg:width", size.Width.ToInchText(LengthUnit.Point));
            writer.WithAttribute("svg:height", size.Height.ToInchText(LengthUnit.Point));
            // True when exactly one of the two flips is set. Horizontal only or vertical only
            // gives true; both or neither gives false, since two flips together leave the turning
            // direction unchanged.
            bool isFlip = transform.FlipHorizontal != transform.FlipVertical;
            double angle;
            // With one flip the rotation is mirrored: 30 degrees becomes 330. The Rotation check
            // keeps an unrotated flipped shape at 0 instead of 360, which would otherwise produce
            // a transform for a full turn.
            if (isFlip && transform.Rotation != 0)
                angle = 360 - transform.Rotation;
            else
                angle = transform.Rotation;
            // Degrees are converted to radians and negated: 90 becomes about 1.5708 and is written
            // as rotate(-1.5708...). The rotation is wrapped in translations by half the width and
            // height, so for a 144 by 72 shape the half sizes 72 and 36 are converted to inch text
            // for both translate steps.
            if (angle != 0) {
                angle = angle / 180 * Math.PI;
                string halfWidthText = (size.Width / 2).ToInchText(LengthUnit.Point);
                string halfHeightText = (size.Height / 2).ToInchText(LengthUnit.Point);
                // The angle goes through ToText while the offsets go through ToInchText, so the
                // rotate value is a bare radian number and only the translate values carry a
                // length unit.
                string transformText = "translate(-" + halfWidthText + " -" + halfHeightText + ") rotate(" + (-angle).ToText() + ") translate(" + halfWidthText + " " + halfHeightText + ")";
                writer.WithAttribute("draw:transform", transformText);
            }
            // Floating drawings anchor to the paragraph and take svg:x and svg:y from the position
            // values without checking their position types, unlike the connector's own start
            // point. RelativeHeight becomes draw:z-index.
            if (shape.Layout is FloatingLayout floatingLayout) {
                writer.WithAttribute("text:anchor-type", "paragraph");
                writer.WithAttribute("svg:x", floatingLayout.HorizontalPosition.Value.ToInchText(LengthUnit.Point));
                writer.WithAttribute("svg:y", floatingLayout.VerticalPosition.Value.ToInchText(LengthUnit.Point));
                writer.WithAttribute("draw:z-index", floatingLayout.RelativeHeight);
            }
            else {
                // Non-floating layouts are anchored as a character and get no position or z-index
                // attributes.
                writer.WithAttribute("text:anchor-type","as-char");
            }
        }

        private static void WriteEquation(OdtXmlTextWriter writer, ShapeType shapeType) {
            // The shape type selects a formula list from OdtDrawFormulas.DrawFormulas; its order
            // decides which formula each ?fN token in the calling writer refers to.
            var formulas = OdtDrawFormulas.DrawFormulas[shapeType];
            WriteEquation(writer, formulas);
        }

        /// <summary>
        /// Numbering restarts at f0 on every call, so the names are unique only within one
        /// draw:enhanced-geometry. An empty list writes no equations, and every ?fN token would
        /// then stay unresolved.
        /// </summary>
        private static void WriteEquation(OdtXmlTextWriter writer, List<string> formulas) {
            int i = 0;
            foreach(string formula in formulas) {
                writer.StartElement("draw:equation");
                // The name is the zero-based list index: the third formula in the list is written
                // as f2 and is what ?f2 refers to.
                writer.WithAttribute("draw:name", $"f{i++}");
                writer.WithAttribute("draw:formula", formula);
                writer.EndElement();
            }
        }

        private static void WriteFillImage(OdtXmlTextWriter writer, OdtWriterContext context, string name, Picture picture) {
            // The name is recorded in the context keyed by the picture before anything is written,
            // so the picture-to-name link is stored even though this method never reads it back.
            context.FillImageNames[picture] = name;
            // PicturePaths is read by indexer, so a picture path must be registered in the context
            // before fill images or frames are written.
            string path = context.PicturePaths[picture];
            writer.StartElement("draw:fill-image");
            writer.WithAttribute("draw:name", name);
            writer.WithAttribute("xlink:href", path);
            writer.WithAttribute("xlink:show", "embed");
            writer.WithAttribute("xlink:actuate", "onload");
            writer.EndElement();
        }

        private static void WriteImage(OdtXmlTextWriter writer, OdtWriterContext context, Picture picture) {
            string path = context.PicturePaths[picture];
            writer.StartElement("draw:image");
            writer.WithAttribute("xlink:href", path);
            writer.WithAttribute("xlink:type", "simple");
            writer.WithAttribute("xlink:show", "embed");
            writer.WithAttribute("xlink:actuate", "onload");
            // The media type comes from the picture's format through FromPictureFormatToMediaType,
            // while the link attributes are the same fixed values written for fill images, plus
            // xlink:type.
            writer.WithAttribute("draw:mime-type", picture.Format.FromPictureFormatToMediaType());
            writer.EndElement();
        }

        private static void WriteTextBox(OdtXmlTextWriter writer, OdtWriterContext context, TextBox textBox) {
            writer.StartElement("draw:text-box");
            // Text box contents are written by BlockContentWriter into the open draw:text-box
            // element, with the same writer and context, so they nest inside the frame.
            BlockContentWriter.WriteBlocks(writer, context, textBox.Blocks);
            writer.EndElement();
        }

        private static void WriteTitleAndDesc(
            OdtXmlTextWriter writer,
            DrawingMetadata metadata) {
            // Both elements are written on every call, whatever the title and description text,
            // with the title first.
            WriteTitle(writer, metadata.Title);
            WriteDesc(writer, metadata.Description);
        }

        public static void WriteFillImages(OdtXmlTextWriter writer, OdtWriterContext context) {
            // Fill image names count from f1 and only advance for pictures whose ShapeType is not
            // Picture. For three pictures where only the second is a plain Picture, the first
            // becomes f1 and the third f2, leaving no gaps.
            int i = 1;
            foreach(Picture picture in context.Document.GetChildElements(true, new[] { ElementType.Picture })) {
                if(picture.ShapeType != ShapeType.Picture) {
                    WriteFillImage(writer, context, $"f{i++}", picture);
                }
            }
        }

        public static void WriteFrame(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape) {
            // Frames carry pictures and text boxes; any other shape passed here gets a draw:frame
            // with only the shared attributes, title and description.
            writer.StartElement("draw:frame");
            WriteDrawAttributes(writer, context, shape);
            if(shape is Picture picture) {
                WriteImage(writer, context, picture);
            }
            else if(shape is TextBox textBox) {
                WriteTextBox(writer, context, textBox);
            }
            // Unlike a custom shape, the title and description follow the frame content rather
            // than preceding it.
            WriteTitleAndDesc(writer, shape.Metadata);
            writer.EndElement();
        }

        public static void WriteGroup(OdtXmlTextWriter writer, OdtWriterContext context, Group group) {
            // Group style names come from a separate map, GroupStyleNames, and the same default
            // value is written when the group has none.
            string styleNameKey = context.GroupStyleNames.GetValueOrDefault(group);
            writer.StartElement("draw:g");
            writer.WithAttribute("draw:style-name", styleNameKey);
            writer.WithAttribute("draw:name", group.Metadata.Title);
            // Groups write no size, position or rotation, only the anchor type and, when floating,
            // the z-index from RelativeHeight.
            if(group.Layout is FloatingLayout floatingLayout) {
                writer.WithAttribute("text:anchor-type", "paragraph");
                writer.WithAttribute("draw:z-index", floatingLayout.RelativeHeight);
            }
            else {
                writer.WithAttribute("text:anchor-type", "as-char");
            }
            WriteTitleAndDesc(writer, group.Metadata);
            // Each child drawing is written through InlineContentWriter while draw:g is still
            // open, so children nest inside the group, after its title and description.
            foreach(var inline in group.Drawings) {
                InlineContentWriter.WriteInline(writer, context, inline);
            }
            writer.EndElement();
        }

        public static void WriteShape(OdtXmlTextWriter writer, OdtWriterContext context, Shape shape) {
            // Dispatches on ShapeType: Line becomes a connector, every other listed type a
            // draw:custom-shape with its matching geometry writer. Types without a case, such as
            // Picture, produce no output here.
            switch(shape.ShapeType) {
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
                    // A Custom shape whose Tag is not an OdtEnhancedGeometry writes nothing at
                    // all, not even an empty draw:custom-shape.
                    if(shape.Tag is OdtEnhancedGeometry) {
                        WriteCustomShape(writer, context, shape, WriteEnhancedGeometryCustom);
                    }
                    break;
                default:
                    // Returning writes nothing, so an unlisted shape type silently drops out of
                    // the output.
                    return;
            }
        }

        /// <summary>
        /// Public so callers outside this class can write a title on its own; here it is used
        /// through WriteTitleAndDesc.
        /// </summary>
        public static void WriteTitle(OdtXmlTextWriter writer, string title) {
            writer.StartElement("svg:title");
            writer.WithInnerText(title);
            writer.EndElement();
        }
    }
}
