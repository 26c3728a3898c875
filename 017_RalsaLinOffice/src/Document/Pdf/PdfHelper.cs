/*
 * Geometry helpers for reading PDF page content. They convert page measures (y counted from the
 * top, sizes scaled by the user unit), test matrices, apply matrices to points, compute a
 * stroke-widened bounding box of visual elements, and decide whether an element's transformed
 * bounds lie inside rectangular clipping paths. The clipping check runs IsFullyInsideClipping,
 * then IsFullyInsideSubpath, then IsRectangleSupported and GetPathPoints, then ChainTransform,
 * with each path's own transform applied before the caller's matrix. ReadGroup and ReadFormContent
 * fold a group or form transform into the current matrix and pass the children to a callback.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Content;

namespace RalsaLin.Office.Document.Pdf
{
    static class PdfHelper
    {
        /// <summary>
        /// Absolute tolerance used only by EqualsWithEpsilon, so values differing by 1e-7 count as
        /// equal and values differing by 1e-5 do not.
        /// </summary>
        private static double Epsilon = 1.0e-6;

        private static bool EqualsWithEpsilon(double value1, double value2)
        {
            return Math.Abs(value1 - value2) < Epsilon;
        }

        /// <summary>
        /// PDF y grows upward from the page bottom; on a page 792 high, 72 from the bottom becomes
        /// 720 from the top.
        /// </summary>
        public static double DistanceFromTop(double distanceFromBottom, PdfPage pdfPage)
        {
            return pdfPage.Size.Height - distanceFromBottom;
        }

        /// <summary>
        /// Sizes are multiplied by the page's UserUnit, so 10 with a UserUnit of 2 gives 20.
        /// </summary>
        public static double ToPoint(double size, PdfPage pdfPage)
        {
            return size * pdfPage.UserUnit;
        }

        /// <summary>
        /// True when the off-diagonal terms M12 and M21 are near zero, meaning no skew or rotation
        /// other than flips, so an axis-aligned rectangle stays axis-aligned.
        /// </summary>
        public static bool IsScaleOrTranslateMatrix(PdfMatrix pdfMatrix)
        {
            return (EqualsWithEpsilon(pdfMatrix.M12, 0d) && EqualsWithEpsilon(pdfMatrix.M21, 0d));
        }

        /// <summary>
        /// Math.Abs lets mirrored axes with a scale of -1 still count as pure translation.
        /// </summary>
        public static bool IsTranslateMatrix(PdfMatrix pdfMatrix)
        {
            return EqualsWithEpsilon(Math.Abs(pdfMatrix.M11), 1.0d) && EqualsWithEpsilon(pdfMatrix.M12, 0d)
                && EqualsWithEpsilon(pdfMatrix.M21, 0d) && EqualsWithEpsilon(Math.Abs(pdfMatrix.M22), 1.0d);
        }

        /// <summary>
        /// Matrices are applied in array order, so the first matrix acts on the point first.
        /// </summary>
        public static PdfPoint ChainTransform(PdfPoint point, params PdfMatrix[] matrices)
        {
            foreach (var transform in matrices)
            {
                point = transform.Transform(point);
            }

            return point;
        }

        public static PdfQuad CalculateBounds(IEnumerable<PdfContentElement> elements, PdfMatrix transform)
        {
            // The extremes start inverted so that the first qualifying element replaces all four.
            var minX = Double.MaxValue;
            var minY = Double.MaxValue;
            var maxX = Double.MinValue;
            var maxY = Double.MinValue;

            foreach (PdfVisualContentElement element in elements.Where(e => e is PdfVisualContentElement))
            {
                // Paths with neither fill nor stroke are skipped because nothing of them is drawn;
                // every other visual element is counted.
                if (!(element is PdfPathContent) || element.Format.Fill.IsApplied || element.Format.Stroke.IsApplied)
                {
                    var bounds = element.Bounds;
                    transform.Transform(ref bounds);

                    var candidateMinX = bounds.Left;
                    var candidateMinY = bounds.Bottom;
                    var candidateMaxX = bounds.Right;
                    var candidateMaxY = bounds.Top;

                    // The stroke is centred on the outline, so half its width is added on each
                    // side; a width of 4 widens the box by 2 in every direction. The width is
                    // added after the bounds have been transformed.
                    if (element.Format.Stroke.IsApplied)
                    {
                        candidateMinX -= (element.Format.Stroke.Width / 2);
                        candidateMinY -= (element.Format.Stroke.Width / 2);
                        candidateMaxX += (element.Format.Stroke.Width / 2);
                        candidateMaxY += (element.Format.Stroke.Width / 2);
                    }

                    if (candidateMinX < minX)
                    {
                        minX = candidateMinX;
                    }
                    if (candidateMinY < minY)
                    {
                        minY = candidateMinY;
                    }
                    if (candidateMaxX > maxX)
                    {
                        maxX = candidateMaxX;
                    }
                    if (candidateMaxY > maxY)
                    {
                        maxY = candidateMaxY;
                    }
                }
            }

            // done if none were found
            if (minX == double.MaxValue)
            {
                // minX still equals MaxValue only when no element qualified, so an empty input
                // gives a default quad.
                return new PdfQuad();
            }

            // create final quad from found mins and maxs
            return new PdfQuad(new PdfPoint(minX, minY), new PdfPoint(maxX, minY),
                                                                new PdfPoint(maxX, maxY), new PdfPoint(minX, maxY));
        }

        /// <summary>
        /// Every clipping must contain the element, so an empty clipping list returns true and any
        /// clipping that is not a path returns false.
        /// </summary>
        public static bool IsFullyInsideClipping(PdfVisualContentElement element,
                                                 IEnumerable<PdfVisualContentElement> clippings, PdfMatrix transform,
                                                 bool applyTolerance = false)
        {
            var bounds = element.Bounds;
            transform.Transform(ref bounds);

            foreach (var clippingContent in clippings)
            {
                var pathContent = clippingContent as PdfPathContent;
                if (pathContent == null)
                {
                    // for simplicity we support clipping only by rectangles, for more complex masking we default to no mask
                    return false;
                }

                // A clipping path contains the element if any one of its subpaths contains it.
                if (!(pathContent.Subpaths.Any(subpath =>
                    IsFullyInsideSubpath(pathContent, subpath, bounds, transform, applyTolerance))))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// A start point plus three segments gives exactly four corners, which is the shape
        /// ArePointsValidRectangle checks.
        /// </summary>
        private static bool IsFullyInsideSubpath(PdfPathContent pathContent, PdfSubpath subpath, PdfQuad bounds,
                                                 PdfMatrix transform, bool applyLargerTolerance)
        {
            //only rectangles expected
            if (subpath.Segments.Count != 3 || !IsRectangleSupported(pathContent, subpath, transform))
            {
                return false;
            }

            //always take the most favorable tolerance
            var tolerance = applyLargerTolerance ? 3 : 1;

            // The tolerance widens the clip rectangle; a clip spanning x 10 to 50 with tolerance 3
            // accepts bounds from 7 to 53. The comparisons assume Top is at least Bottom, with y
            // growing upward.
            var points = GetPathPoints(pathContent, subpath, transform);
            var left = points.Select(point => point.X).Min() - tolerance;
            var right = points.Select(point => point.X).Max() + tolerance;
            var top = points.Select(point => point.Y).Max() + tolerance;
            var bottom = points.Select(point => point.Y).Min() - tolerance;
            if ((left > bounds.Left) || (top < bounds.Top) || (right < bounds.Right) || (bottom > bounds.Bottom))
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Each edge is allowed 5 units of slack; with outer.Left at 100, an inner left edge of 95
        /// or more still passes.
        /// </summary>
        public static bool IsFullyInside(PdfRect outer, PdfQuad inner)
        {
            // We need to apply a certain tolerance here because the outer order has to be smaller than the inner order
            // and will include shapes that overlap by just a few pixels
            var result = (outer.Left <= (inner.Left + 5)) &&
                          (outer.Top >= (inner.Top - 5)) &&
                          (outer.Right >= (inner.Right - 5)) &&
                          (outer.Bottom <= (inner.Bottom + 5));

            return result;
        }

        public static bool IsRectangleSupported(PdfPathContent pdfPathContent, PdfSubpath subpath, PdfMatrix transform)
        {
            var points = GetPathPoints(pdfPathContent, subpath, transform);

            return ArePointsValidRectangle(points);
        }

        /// <summary>
        /// Reads indexes 0 to 3, so at least four points are needed. Equality is exact with no
        /// epsilon, and only the two axis-aligned corner orders drawn below are accepted.
        /// </summary>
        private static bool ArePointsValidRectangle(IList<PdfPoint> points)
        {
            //either like:
            //0--1
            //|  |
            //3--2
            if (points[0].X == points[1].X)
            {
                if (points[2].X == points[3].X)
                {
                    if (points[0].Y == points[3].Y)
                    {
                        return points[1].Y == points[2].Y;
                    }
                }

                return false;
            }

            // or orientated the other way like this:
            // 3--0
            // |  |
            // 2--1
            else if (points[0].Y == points[1].Y)
            {
                if (points[2].Y == points[3].Y)
                {
                    if (points[0].X == points[3].X)
                    {
                        return points[1].X == points[2].X;
                    }
                }

                return false;
            }

            return false;
        }

        /// <summary>
        /// The result is the transformed start point followed by each segment's transformed end
        /// point, in path order.
        /// </summary>
        public static IList<PdfPoint> GetPathPoints(PdfPathContent pdfPathContent, PdfSubpath subpath, PdfMatrix transform)
        {
            var points = new List<PdfPoint>();

            // The path's own transform is applied before the caller's transform, following
            // ChainTransform order.
            points.Add(ChainTransform(subpath.StartPoint, pdfPathContent.Transform, transform));

            foreach (var lineSegment in subpath.Segments)
            {
                points.Add(ChainTransform(lineSegment.EndPoint, pdfPathContent.Transform, transform));
            }

            return points;
        }

        public static void ReadGroup(PdfContentGroup group, PdfMatrix transform, Action<PdfContentElementCollection, PdfMatrix> childrenAction)
        {
            var newTransform = group.Transform;
            // Prepend writes the combined matrix into transform, group transform first, and the
            // children receive it.
            transform.Prepend(ref newTransform);

            // The callback receives the combined matrix, so it can call ReadGroup or
            // ReadFormContent again for nested content, and each level stacks its own transform.
            childrenAction(group.Elements, transform);
        }

        public static void ReadFormContent(PdfFormContent form, PdfMatrix transform, Action<PdfContentElementCollection, PdfMatrix> childrenAction)
        {
            // The form derives its matrix from the current one, and ReadGroup then folds in the
            // transform of the form's content group before the callback runs.
            var newTransform = form.GetTransform(transform);
            ReadGroup(form.Content, newTransform, childrenAction);
        }
    }
}
