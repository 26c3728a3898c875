/*
 * Geometry helpers for reading PDF page content: they convert page coordinates, test transform
 * matrices, compute the combined bounding box of visual elements, and decide whether an element
 * lies inside clipping paths. Clipping tests go through IsFullyInsideSubpath. It accepts only
 * three-segment subpaths whose four points, built by GetPathPoints, form an axis-aligned rectangle
 * according to ArePointsValidRectangle. Path points pass through the path's own transform first
 * and then the caller's matrix. ReadGroup and ReadFormContent fold a group's or form's transform
 * into the current matrix before handing the children to a caller-supplied action.
 */
using RalsaLin.Pdf;
using RalsaLin.Pdf.Content;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Document.Pdf
{
    static class PdfHelper
    {
        /// <summary>
        /// Tolerance for EqualsWithEpsilon; a difference must be strictly below one millionth to
        /// count as equal.
        /// </summary>
        private static double Epsilon = 0.000001;

        static bool EqualsWithEpsilon(double value1, double value2)
        {
            return Math.Abs(value1 - value2) < Epsilon;
        }

        /// <summary>
        /// Turns a y measured up from the page bottom into a distance down from the top edge; with
        /// height 800, a value of 100 gives 700.
        /// </summary>
        public static double DistanceFromTop(double distanceFromBottom, PdfPage pdfPage)
        {
            return (pdfPage.Size.Height - distanceFromBottom);
        }

        /// <summary>
        /// Scales a size in user space units by the page's UserUnit factor; with UserUnit 2, a size
        /// of 10 becomes 20.
        /// </summary>
        public static double ToPoint(double size, PdfPage pdfPage)
        {
            return size * pdfPage.UserUnit;
        }

        /// <summary>
        /// True when the off-diagonal terms M12 and M21 are zero within Epsilon, so the matrix has
        /// no rotation or skew; any scale and any translation pass.
        /// </summary>
        public static bool IsScaleOrTranslateMatrix(PdfMatrix pdfMatrix)
        {
            return EqualsWithEpsilon(pdfMatrix.M12, 0) && EqualsWithEpsilon(pdfMatrix.M21, 0);
        }

        /// <summary>
        /// Requires zero off-diagonal terms and diagonal terms of magnitude 1, so a matrix with M11
        /// = -1 (a horizontal flip) passes along with pure translations.
        /// </summary>
        public static bool IsTranslateMatrix(PdfMatrix pdfMatrix)
        {
            return
                EqualsWithEpsilon(Math.Abs(pdfMatrix.M11), 1) &&
                EqualsWithEpsilon(pdfMatrix.M12, 0) &&
                EqualsWithEpsilon(pdfMatrix.M21, 0) &&
                EqualsWithEpsilon(Math.Abs(pdfMatrix.M22), 1);
        }

        /// <summary>
        /// Applies the matrices in array order, each to the previous result; with no matrices the
        /// point comes back unchanged.
        /// </summary>
        public static PdfPoint ChainTransform(PdfPoint point, params PdfMatrix[] matrices)
        {
            foreach (var matrix in matrices)
            {
                point = matrix.Transform(point);
            }
            return point;
        }

        /// <summary>
        /// Returns the axis-aligned box around all visual elements after transform, widened by
        /// strokes; non-visual elements are ignored, and if nothing contributes a default PdfQuad
        /// is returned.
        /// </summary>
        public static PdfQuad CalculateBounds(IEnumerable<PdfContentElement> elements, PdfMatrix transform)
        {
            // Start at opposite extremes so the first contributing element sets all four edges.
            double left = double.MaxValue;
            double bottom = double.MaxValue;
            double right = double.MinValue;
            double top = double.MinValue;

            foreach (PdfVisualContentElement element in elements.Where(e => e is PdfVisualContentElement))
            {
                // A path that is neither filled nor stroked paints nothing, so it must not widen
                // the box.
                if (element is PdfPathContent && !element.Format.Fill.IsApplied && !element.Format.Stroke.IsApplied)
                    continue;

                PdfQuad elementBounds = element.Bounds;
                transform.Transform(ref elementBounds);

                double elementLeft = elementBounds.Left;
                double elementBottom = elementBounds.Bottom;
                double elementRight = elementBounds.Right;
                double elementTop = elementBounds.Top;

                // Half the stroke width lies outside the geometry on every side; edges 10 and 20
                // with width 2 become 9 and 21. The width is used as given, not passed through
                // transform.
                if (element.Format.Stroke.IsApplied)
                {
                    elementLeft -= element.Format.Stroke.Width / 2;
                    elementBottom -= element.Format.Stroke.Width / 2;
                    elementRight += element.Format.Stroke.Width / 2;
                    elementTop += element.Format.Stroke.Width / 2;
                }

                if (elementLeft < left)
                    left = elementLeft;
                if (elementBottom < bottom)
                    bottom = elementBottom;
                if (elementRight > right)
                    right = elementRight;
                if (elementTop > top)
                    top = elementTop;
            }

            // left still at MaxValue means no element passed the filters; otherwise the corners
            // run bottom-left, bottom-right, top-right, top-left.
            return left == double.MaxValue ? new PdfQuad() : new PdfQuad(new PdfPoint(left, bottom), new PdfPoint(right, bottom), new PdfPoint(right, top), new PdfPoint(left, top));
        }

        /// <summary>
        /// The element must fit inside at least one subpath of every clipping. Any clipping that is
        /// not a PdfPathContent makes the result false, and an empty clippings sequence gives true.
        /// applyTolerance raises the margin from 1 to 3 units.
        /// </summary>
        public static bool IsFullyInsideClipping(PdfVisualContentElement element, IEnumerable<PdfVisualContentElement> clippings, PdfMatrix transform, bool applyTolerance = false)
        {
            PdfQuad bounds = element.Bounds;
            transform.Transform(ref bounds);

            foreach (var clipping in clippings)
            {
                PdfPathContent pdfPathContent = clipping as PdfPathContent;
                if (pdfPathContent == null)
                    return false;

                bool isFullyInsideAnyOfSubpath = pdfPathContent.Subpaths.Any(
                    subpath => IsFullyInsideSubpath(pdfPathContent, subpath, bounds, transform, applyTolerance));

                if (!isFullyInsideAnyOfSubpath)
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Only three-segment subpaths whose four points form an axis-aligned rectangle are tested;
        /// any other shape counts as not containing the bounds.
        /// </summary>
        static bool IsFullyInsideSubpath(PdfPathContent pathContent, PdfSubpath subpath, PdfQuad bounds, PdfMatrix transform, bool applyLargerTolerance)
        {
            if (subpath.Segments.Count != 3 || !IsRectangleSupported(pathContent, subpath, transform))
                return false; //simple heuristics that seems to be sufficient

            var points = GetPathPoints(pathContent, subpath, transform);
            // The rectangle grows by this margin on every side before the test; for x from 10 to
            // 100 with margin 1, the accepted range is 9 to 101.
            int additionalTolerance = applyLargerTolerance ? 3 : 1;
            var left = points.Select(point => point.X).Min() - additionalTolerance;
            var right = points.Select(point => point.X).Max() + additionalTolerance;
            var top = points.Select(point => point.Y).Max() + additionalTolerance;
            var bottom = points.Select(point => point.Y).Min() - additionalTolerance;

            // Top is the larger y here, so the bounds must not rise above top or drop below
            // bottom.
            if (left > bounds.Left || top < bounds.Top || right < bounds.Right || bottom > bounds.Bottom)
                return false;

            return true;
        }

        /// <summary>
        /// Containment with a fixed slack of 5 on each side; an outer left of 10 accepts an inner
        /// left as low as 5.
        /// </summary>
        public static bool IsFullyInside(PdfRect outer, PdfQuad inner)
        {
            return
                outer.Left <= (inner.Left + 5) &&
                outer.Top >= (inner.Top - 5) &&
                outer.Right >= (inner.Right - 5) &&
                outer.Bottom <= (inner.Bottom + 5);
        }

        /// <summary>
        /// ArePointsValidRectangle reads indexes 0 to 3, so the subpath needs at least three
        /// segments to supply four points.
        /// </summary>
        public static bool IsRectangleSupported(PdfPathContent pdfPathContent, PdfSubpath subpath, PdfMatrix transform)
        {
            var points = GetPathPoints(pdfPathContent, subpath, transform);
            return ArePointsValidRectangle(points);
        }

        /// <summary>
        /// Accepts four corners in order whose edges alternate vertical and horizontal, starting
        /// with either kind. For example, (0,0),(0,10),(5,10),(5,0) passes the first branch.
        /// Coordinates compare exactly, without Epsilon.
        /// </summary>
        static bool ArePointsValidRectangle(IList<PdfPoint> points)
        {
            if (points[0].X == points[1].X)
            {
                if (points[2].X == points[3].X)
                {
                    if (points[0].Y == points[3].Y)
                    {
                        if (points[1].Y == points[2].Y)
                            return true;
                    }
                }
            }
            else if (points[0].Y == points[1].Y)
            {
                if (points[2].Y == points[3].Y)
                {
                    if (points[0].X == points[3].X)
                    {
                        if (points[1].X == points[2].X)
                            return true;
                    }
                }
            }

            return false;
        }

        /// <summary>
        /// Each point goes through the path's own transform first and then the caller transform,
        /// following ChainTransform order.
        /// </summary>
        public static IList<PdfPoint> GetPathPoints(PdfPathContent pdfPathContent, PdfSubpath subpath, PdfMatrix transform)
        {
            var points = new List<PdfPoint>();

            //the first point is always a start point of the subpath (by PDF definition)
            points.Add(ChainTransform(subpath.StartPoint, pdfPathContent.Transform, transform));

            // One point per segment end, so a three-segment subpath yields four points.
            foreach (var segment in subpath.Segments)
            {
                var endPoint = ChainTransform(segment.EndPoint, pdfPathContent.Transform, transform);
                points.Add(endPoint);
            }

            return points;
        }

        /// <summary>
        /// Combines the group's transform with the incoming matrix through Prepend, then passes the
        /// group's children and the combined matrix to childrenAction.
        /// </summary>
        public static void ReadGroup(PdfContentGroup group, PdfMatrix transform, Action<PdfContentElementCollection, PdfMatrix> childrenAction)
        {
            PdfMatrix groupTransform = group.Transform;
            transform.Prepend(ref groupTransform);
            childrenAction(group.Elements, transform);
        }

        /// <summary>
        /// The form's GetTransform result, built from the incoming matrix, becomes the base for
        /// reading the form's content group.
        /// </summary>
        public static void ReadFormContent(PdfFormContent form, PdfMatrix transform, Action<PdfContentElementCollection, PdfMatrix> childrenAction)
        {
            ReadGroup(form.Content, form.GetTransform(transform), childrenAction);
        }
    }
}
