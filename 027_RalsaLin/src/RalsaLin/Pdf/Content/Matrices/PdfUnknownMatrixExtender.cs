/*
 * Performs affine-matrix arithmetic for matrices of general type, where a point (x, y) maps to
 * (x*m11 + y*m21 + offsetX, x*m12 + y*m22 + offsetY). Matrices come in by ref, and the
 * composition, inversion, translation and decomposition methods change them in place. Prepend,
 * Append, Equals and EqualsLinear pick a shortcut from the other operand's type field. Composition
 * updates fields in an order where every product still reads old values, saving a field in a local
 * when it is overwritten first. Comparisons take an IEqualityComparer<double>, so near-equal
 * values can match, and a match can narrow the matrix's own type.
 */
namespace RalsaLin.Pdf.Content.Matrices
{
    using System;
    using System.Collections.Generic;

    /// <summary>Implements the extender for matrices with unknown type.</summary>
    internal sealed class PdfUnknownMatrixExtender : IPdfMatrixExtender
    {
        /// <summary>Inverts the specified affine transformation matrix.</summary>
        /// <param name="matrix">The mutated matrix.</param>
        /// <returns>Whether the operation is completed successfully.</returns>
        public bool Invert(ref PdfMatrix matrix)
        {
            // A zero determinant means the linear part has no inverse, so the method returns false
            // and leaves the matrix unchanged. The test is exact, so a tiny nonzero determinant
            // still passes.
            var determinant = matrix.m11 * matrix.m22 - matrix.m12 * matrix.m21;
            if (determinant == 0)
            {
                return false;
            }
            var multiplier = 1 / determinant;
            // offsetX and m11 are saved because they are overwritten before their last use: the
            // new offsetY needs the old offsetX, and the new m22 needs the old m11. Example: scale
            // 2 with offset (4, 6) has determinant 4 and multiplier 0.25. The new offset is ((0*6
            // - 2*4)*0.25, (0*4 - 2*6)*0.25) = (-2, -3), and m11 = m22 = 0.5. So x' = 2x + 4
            // inverts to x = 0.5x' - 2.
            var offsetX = matrix.offsetX;
            var m11 = matrix.m11;
            matrix.offsetX = (matrix.m21 * matrix.offsetY - matrix.m22 * offsetX) * multiplier;
            matrix.offsetY = (matrix.m12 * offsetX - matrix.m11 * matrix.offsetY) * multiplier;
            matrix.m11 = matrix.m22 * multiplier;
            matrix.m12 = -matrix.m12 * multiplier;
            matrix.m21 = -matrix.m21 * multiplier;
            matrix.m22 = m11 * multiplier;
            return true;
        }

        /// <summary>Prepends another affine transformation matrix.</summary>
        /// <param name="additionalTransform">The prepended transformation matrix.</param>
        /// <param name="transform">The primary transformation matrix.</param>
        public void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform)
        {
            // The result applies additionalTransform to a point first and transform second. Only
            // the additional operand's type picks the branch; an Identity operand, or any type
            // without a case, leaves transform unchanged.
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Translation:
                    // A prepended translation shifts the offsets by that translation mapped
                    // through transform's linear part. For example, under a scale of 2, a
                    // prepended (1, 1) adds (2, 2).
                    transform.offsetX += additionalTransform.offsetX * transform.m11
                        + additionalTransform.offsetY * transform.m21;

                    transform.offsetY += additionalTransform.offsetX * transform.m12
                        + additionalTransform.offsetY * transform.m22;
                    break;
                case PdfMatrixTypes.Scaling:
                    // A prepended scale multiplies the first row (m11, m12) by the horizontal
                    // factor and the second row (m21, m22) by the vertical factor; the offsets
                    // stay as they are.
                    transform.m11 *= additionalTransform.m11;
                    transform.m12 *= additionalTransform.m11;
                    transform.m21 *= additionalTransform.m22;
                    transform.m22 *= additionalTransform.m22;
                    break;
                case PdfMatrixTypes.TranslationScaling:
                    // The offsets are updated before the rows are scaled, because the translation
                    // must pass through transform's linear part as it was before the scale.
                    transform.offsetX += additionalTransform.offsetX * transform.m11
                        + additionalTransform.offsetY * transform.m21;

                    transform.offsetY += additionalTransform.offsetX * transform.m12
                        + additionalTransform.offsetY * transform.m22;

                    transform.m11 *= additionalTransform.m11;
                    transform.m12 *= additionalTransform.m11;
                    transform.m21 *= additionalTransform.m22;
                    transform.m22 *= additionalTransform.m22;
                    break;
                case PdfMatrixTypes.Unknown:
                    // The offsets go through the old linear part first. Then the four products are
                    // computed into locals, so none of them reads a field that has already been
                    // replaced.
                    transform.offsetX += additionalTransform.offsetX * transform.m11
                        + additionalTransform.offsetY * transform.m21;

                    transform.offsetY += additionalTransform.offsetX * transform.m12
                        + additionalTransform.offsetY * transform.m22;


                    var m11 = additionalTransform.m11 * transform.m11
                        + additionalTransform.m12 * transform.m21;

                    var m12 = additionalTransform.m11 * transform.m12
                        + additionalTransform.m12 * transform.m22;

                    var m21 = additionalTransform.m21 * transform.m11
                        + additionalTransform.m22 * transform.m21;

                    var m22 = additionalTransform.m21 * transform.m12
                        + additionalTransform.m22 * transform.m22;

                    transform.m11 = m11;
                    transform.m12 = m12;
                    transform.m21 = m21;
                    transform.m22 = m22;
                    break;
            }
        }

        /// <summary>Appends another affine transformation matrix.</summary>
        /// <param name="transform">The primary transformation matrix.</param>
        /// <param name="additionalTransform">The appended transformation matrix.</param>
        public void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform)
        {
            // The result applies transform first and additionalTransform second, so the existing
            // offsets are themselves transformed by the appended matrix. Identity and types
            // without a case leave transform unchanged.
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Translation:
                    // An appended translation acts after everything else, so it just adds to the
                    // offsets.
                    transform.offsetX += additionalTransform.offsetX;
                    transform.offsetY += additionalTransform.offsetY;
                    break;
                case PdfMatrixTypes.Scaling:
                    // An appended scale multiplies the first column (m11, m21, offsetX) by the
                    // horizontal factor and the second column (m12, m22, offsetY) by the vertical
                    // factor. For example, a translation of (3, 5) followed by a scale of (2, 3)
                    // gives offsets (6, 15).
                    transform.m11 *= additionalTransform.m11;
                    transform.m12 *= additionalTransform.m22;
                    transform.m21 *= additionalTransform.m11;
                    transform.m22 *= additionalTransform.m22;
                    transform.offsetX *= additionalTransform.m11;
                    transform.offsetY *= additionalTransform.m22;
                    break;
                case PdfMatrixTypes.TranslationScaling:
                    transform.m11 *= additionalTransform.m11;
                    transform.m12 *= additionalTransform.m22;
                    transform.m21 *= additionalTransform.m11;
                    transform.m22 *= additionalTransform.m22;
                    // The offsets are scaled before the appended translation is added, matching
                    // scale-then-translate order.
                    transform.offsetX = transform.offsetX * additionalTransform.m11 + additionalTransform.offsetX;
                    transform.offsetY = transform.offsetY * additionalTransform.m22 + additionalTransform.offsetY;
                    break;
                case PdfMatrixTypes.Unknown:
                    // These locals hold old values that later assignments still need. m12 and
                    // offsetY use the saved m11 and offsetX, and m21, written last, uses the saved
                    // m22. The old m12, m21 and offsetY are read before they are replaced.
                    var m11 = transform.m11;
                    var m22 = transform.m22;
                    var offsetX = transform.offsetX;

                    transform.m11 = transform.m11 * additionalTransform.m11 + transform.m12 * additionalTransform.m21;
                    transform.m12 = m11 * additionalTransform.m12 + transform.m12 * additionalTransform.m22;
                    transform.m22 = transform.m21 * additionalTransform.m12 + transform.m22 * additionalTransform.m22;
                    transform.m21 = transform.m21 * additionalTransform.m11 + m22 * additionalTransform.m21;

                    transform.offsetX = transform.offsetX * additionalTransform.m11
                        + transform.offsetY * additionalTransform.m21
                        + additionalTransform.offsetX;

                    transform.offsetY = offsetX * additionalTransform.m12
                        + transform.offsetY * additionalTransform.m22
                        + additionalTransform.offsetY;
                    break;
            }
        }

        /// <summary>Translates a transformation matrix by a vector.</summary>
        /// <param name="matrix">The transformation matrix.</param>
        /// <param name="offset">The translation vector.</param>
        public void Translate(ref PdfMatrix matrix, ref PdfPoint offset)
        {
            // The vector is in the matrix's own input coordinates and goes through its linear
            // part, the same as prepending a translation. For a scale-2 matrix, the offsets grow
            // by twice the vector.
            matrix.offsetX += offset.X * matrix.m11 + offset.Y * matrix.m21;
            matrix.offsetY += offset.X * matrix.m12 + offset.Y * matrix.m22;
        }

        /// <summary>Translates a transformation matrix horizontally.</summary>
        /// <param name="matrix">The transformation matrix.</param>
        /// <param name="offsetX">The horizontal offset.</param>
        public void TranslateHorizontal(ref PdfMatrix matrix, double offsetX)
        {
            // A step along input x adds offsetX times the first row (m11, m12) to the offsets.
            matrix.offsetX += offsetX * matrix.m11;
            matrix.offsetY += offsetX * matrix.m12;
        }

        /// <summary>Translates a transformation matrix vertically.</summary>
        /// <param name="matrix">The transformation matrix.</param>
        /// <param name="offsetY">The vertical offset.</param>
        public void TranslateVertical(ref PdfMatrix matrix, double offsetY)
        {
            // A step along input y adds offsetY times the second row (m21, m22) to the offsets.
            matrix.offsetX += offsetY * matrix.m21;
            matrix.offsetY += offsetY * matrix.m22;
        }

        /// <summary>Transforms a point by the affine transformation.</summary>
        /// <param name="matrix">The affine transformation matrix.</param>
        /// <param name="point">The point before the transformation.</param>
        /// <returns>The point after the transformation.</returns>
        public PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point)
        {
            // Follows the same row-vector convention as the rest of the class: x picks up m11 and
            // m12, y picks up m21 and m22, and the offsets are added last.
            return new PdfPoint(
                point.X * matrix.m11 + point.Y * matrix.m21 + matrix.offsetX,
                point.X * matrix.m12 + point.Y * matrix.m22 + matrix.offsetY);
        }

        /// <summary>Transforms a rectangle in the coordinate systems before and after the affine transformation.</summary>
        /// <param name="matrix">The affine transformation matrix.</param>
        /// <param name="rect">The mutated rectangle before the transformation, and applied rectangle after the transformation.</param>
        public void Transform(ref PdfMatrix matrix, ref PdfRect rect)
        {
            // All four corners are mapped because a rotation or skew can send any of them to an
            // extreme. r0 and b0 are the left and bottom edges; r1 and t1 are the right and top
            // edges.
            var r0 = rect.left;
            var b0 = rect.bottom;
            var r1 = rect.left + rect.width;
            var t1 = rect.bottom + rect.height;

            var x0 = r0 * matrix.m11 + b0 * matrix.m21 + matrix.offsetX;
            var y0 = r0 * matrix.m12 + b0 * matrix.m22 + matrix.offsetY;
            var x1 = r1 * matrix.m11 + b0 * matrix.m21 + matrix.offsetX;
            var y1 = r1 * matrix.m12 + b0 * matrix.m22 + matrix.offsetY;
            var x2 = r1 * matrix.m11 + t1 * matrix.m21 + matrix.offsetX;
            var y2 = r1 * matrix.m12 + t1 * matrix.m22 + matrix.offsetY;
            var x3 = r0 * matrix.m11 + t1 * matrix.m21 + matrix.offsetX;
            var y3 = r0 * matrix.m12 + t1 * matrix.m22 + matrix.offsetY;

            // The rectangle becomes the axis-aligned bounds of the mapped corners. Example: a
            // 90-degree rotation (m11 = 0, m12 = 1, m21 = -1, m22 = 0) maps left 0, bottom 0,
            // width 2, height 1 to corners (0,0), (0,2), (-1,2), (-1,0). That gives left -1,
            // bottom 0, width 1, height 2.
            rect.left = Math.Min(Math.Min(x0, x1), Math.Min(x2, x3));
            rect.bottom = Math.Min(Math.Min(y0, y1), Math.Min(y2, y3));
            rect.width = Math.Max(Math.Max(x0, x1), Math.Max(x2, x3)) - rect.left;
            rect.height = Math.Max(Math.Max(y0, y1), Math.Max(y2, y3)) - rect.bottom;
        }

        /// <summary>Determines whether the specified matrices define the same horizontal displacement.</summary>
        /// <param name="matrix">The current matrix.</param>
        /// <param name="next">The next matrix.</param>
        /// <param name="comparer">The specified equality comparer.</param>
        /// <param name="value">The suitable coordinates.</param>
        /// <returns><c>true</c> if the matrices defines horizontal displacement; otherwise, <c>false</c>.</returns>
        public bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            // Looks for one value t such that next's offsets equal this matrix's offsets plus t
            // times the first row (m11, m12); this is what TranslateHorizontal by t produces. If
            // the comparer treats m11 as zero, t comes from the y offsets alone. If m12 is also
            // zero, no t exists, so the method returns NaN and false.
            if (comparer.Equals(matrix.m11, 0))
            {
                if (comparer.Equals(matrix.m12, 0))
                {
                    value = double.NaN;
                    return false;
                }
                value = (next.offsetY - matrix.offsetY) / matrix.m12;
                return true;
            }
            // With m11 nonzero, t comes from the x offsets. The y offsets confirm it only when m12
            // is not zero, and m12 is tested with exact equality here, not with the comparer.
            // Example: m11 = 2, m12 = 0 and offsetX moving from 10 to 16 give t = 3 and true.
            value = (next.offsetX - matrix.offsetX) / matrix.m11;
            return matrix.m12.Equals(0d)
                || comparer.Equals((next.offsetY - matrix.offsetY) / matrix.m12, value);
        }

        /// <summary>Determines whether the specified matrices define the same vertical displacement.</summary>
        /// <param name="matrix">The current matrix.</param>
        /// <param name="next">The next matrix.</param>
        /// <param name="comparer">The specified equality comparer.</param>
        /// <param name="value">The suitable coordinates.</param>
        /// <returns><c>true</c> if the matrices defines vertical displacement; otherwise, <c>false</c>.</returns>
        public bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            // Mirrors the horizontal check using the second row (m21, m22), the direction
            // TranslateVertical moves along. If the comparer treats both m22 and m21 as zero, the
            // method returns NaN and false.
            if (comparer.Equals(matrix.m22, 0))
            {
                if (comparer.Equals(matrix.m21, 0))
                {
                    value = double.NaN;
                    return false;
                }
                value = (next.offsetX - matrix.offsetX) / matrix.m21;
                return true;
            }
            // t comes from the y offsets. The x offsets must agree under the comparer unless m21
            // is exactly zero.
            value = (next.offsetY - matrix.offsetY) / matrix.m22;
            return matrix.m21.Equals(0d)
                || comparer.Equals((next.offsetX - matrix.offsetX) / matrix.m21, value);
        }

        /// <summary>Determines whether the specified matrices define the same displacement.</summary>
        /// <param name="matrix">The current matrix.</param>
        /// <param name="next">The next matrix.</param>
        /// <param name="comparer">The specified equality comparer.</param>
        /// <param name="value">The suitable coordinates.</param>
        /// <returns><c>true</c> if the matrices defines displacement; otherwise, <c>false</c>.</returns>
        public bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out PdfPoint value)
        {
            // Solves offset difference = tx*(m11, m12) + ty*(m21, m22) with the inverse of the
            // linear part, which gives the vector Translate would need to turn this matrix into
            // next. If the comparer treats the determinant as zero, there is no unique answer, so
            // the method returns default and false.
            var determinant = matrix.m11 * matrix.m22 - matrix.m12 * matrix.m21;
            if (comparer.Equals(determinant, 0))
            {
                value = default(PdfPoint);
                return false;
            }
            var rcpDeterminant = 1 / determinant;
            // Example: a scale of 2 with offsets moving by (4, 6) has determinant 4, giving ((2*4
            // - 0)/4, (2*6 - 0)/4) = (2, 3).
            value = new PdfPoint(
                (matrix.m22 * (next.offsetX - matrix.offsetX) - matrix.m21 * (next.offsetY - matrix.offsetY)) * rcpDeterminant,
                (matrix.m11 * (next.offsetY - matrix.offsetY) - matrix.m12 * (next.offsetX - matrix.offsetX)) * rcpDeterminant);
            return true;
        }

        /// <summary>Determines whether the specified matrices are equal by their linear types.</summary>
        /// <param name="matrix">The current matrix.</param>
        /// <param name="other">The other matrix.</param>
        /// <param name="comparer">The specified equality comparer.</param>
        /// <returns><c>true</c> if the matrix matrices are equal; otherwise, <c>false</c>.</returns>
        public bool EqualsLinear(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            // Compares only the linear parts, choosing what to compare from other's type, and
            // ignores both matrices' offsets. Because offsets go unchecked, a match narrows this
            // matrix to a type that keeps its offsets, Translation or TranslationScaling. An
            // Unknown match leaves the type alone, and any type without a case returns false.
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                case PdfMatrixTypes.Translation:
                    // For Identity and Translation, the linear part is checked against the
                    // identity constants, not against other's stored fields.
                    if (comparer.Equals(1, matrix.m11)
                        && comparer.Equals(0, matrix.m12)
                        && comparer.Equals(0, matrix.m21)
                        && comparer.Equals(1, matrix.m22))
                    {
                        matrix.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Scaling:
                case PdfMatrixTypes.TranslationScaling:
                    if (comparer.Equals(other.m11, matrix.m11)
                        && comparer.Equals(other.m22, matrix.m22)
                        && comparer.Equals(0, matrix.m12)
                        && comparer.Equals(0, matrix.m21))
                    {
                        matrix.type = PdfMatrixTypes.TranslationScaling;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Unknown:
                    return comparer.Equals(other.m11, matrix.m11)
                        && comparer.Equals(other.m12, matrix.m12)
                        && comparer.Equals(other.m21, matrix.m21)
                        && comparer.Equals(other.m22, matrix.m22);
            }
            return false;
        }

        /// <summary>Determines whether the specified matrices are equal.</summary>
        /// <param name="matrix">The current matrix.</param>
        /// <param name="other">The other matrix.</param>
        /// <param name="comparer">The specified equality comparer.</param>
        /// <returns><c>true</c> if the matrix matrices are equal; otherwise, <c>false</c>.</returns>
        public bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            // Compares linear parts and offsets, choosing the fields from other's type. For the
            // specific types, the entries that type fixes at zero or one are checked against those
            // constants, and a match narrows this matrix's type to other's. An Unknown match
            // changes nothing, and types without a case return false.
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                    if (comparer.Equals(1, matrix.m11)
                        && comparer.Equals(0, matrix.m12)
                        && comparer.Equals(0, matrix.m21)
                        && comparer.Equals(1, matrix.m22)
                        && comparer.Equals(0, matrix.offsetX)
                        && comparer.Equals(0, matrix.offsetY))
                    {
                        matrix.m11 = matrix.m12 = matrix.m21 = matrix.m22 = matrix.offsetX = matrix.offsetY = 0.0;
                        matrix.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Translation:
                    if (comparer.Equals(other.offsetX, matrix.offsetX)
                        && comparer.Equals(other.offsetY, matrix.offsetY)
                        && comparer.Equals(1, matrix.m11)
                        && comparer.Equals(0, matrix.m12)
                        && comparer.Equals(0, matrix.m21)
                        && comparer.Equals(1, matrix.m22))
                    {
                        // Entries the comparer found only near 1 or 0 are overwritten with exact
                        // values. The offsets keep this matrix's own values, not other's.
                        matrix.m11 = matrix.m22 = 1.0;
                        matrix.m12 = matrix.m21 = 0.0;
                        matrix.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Scaling:
                    if (comparer.Equals(other.m11, matrix.m11)
                        && comparer.Equals(other.m22, matrix.m22)
                        && comparer.Equals(0, matrix.m12)
                        && comparer.Equals(0, matrix.m21)
                        && comparer.Equals(0, matrix.offsetX)
                        && comparer.Equals(0, matrix.offsetY))
                    {
                        // m11 and m22 keep this matrix's values; only the entries that must be
                        // zero are set to exactly 0.
                        matrix.m12 = matrix.m21 = matrix.offsetX = matrix.offsetY = 0.0;
                        matrix.type = PdfMatrixTypes.Scaling;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.TranslationScaling:
                    if (comparer.Equals(other.m11, matrix.m11)
                        && comparer.Equals(other.m22, matrix.m22)
                        && comparer.Equals(other.offsetX, matrix.offsetX)
                        && comparer.Equals(other.offsetY, matrix.offsetY)
                        && comparer.Equals(0, matrix.m12)
                        && comparer.Equals(0, matrix.m21))
                    {
                        // Only the off-diagonal entries are set to exactly 0; the scale factors
                        // and offsets keep this matrix's values.
                        matrix.m12 = matrix.m21 = 0.0;
                        matrix.type = PdfMatrixTypes.TranslationScaling;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Unknown:
                    return comparer.Equals(other.m11, matrix.m11)
                        && comparer.Equals(other.m12, matrix.m12)
                        && comparer.Equals(other.m21, matrix.m21)
                        && comparer.Equals(other.m22, matrix.m22)
                        && comparer.Equals(other.offsetX, matrix.offsetX)
                        && comparer.Equals(other.offsetY, matrix.offsetY);
            }
            return false;
        }

        /// <summary>Calculates the scaling coefficient for horizontal displacement of a text run.</summary>
        /// <param name="matrix">The scaling matrix with skewing.</param>
        /// <returns>The scaling parameter.</returns>
        public double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix)
        {
            // Length of the first row (m11, m12), which is how far a unit step along input x
            // travels after the linear part. Any rotation combined with a uniform scale s gives s.
            return Math.Sqrt((matrix.m11 * matrix.m11) + (matrix.m12 * matrix.m12));
        }

        /// <summary>Calculates the scaling coefficient for vertical displacement of a text run.</summary>
        /// <param name="matrix">The scaling matrix with skewing.</param>
        /// <returns>The scaling parameter.</returns>
        public double AbsM11M22MinusM12M21(ref PdfMatrix matrix)
        {
            // Absolute determinant of the linear part, the factor by which the transform scales
            // areas. Dividing it by the first-row length, as DecomposeTextTransform does, leaves
            // the extent perpendicular to that row.
            return Math.Abs((matrix.m11 * matrix.m22) - (matrix.m12 * matrix.m21));
        }

        /// <summary>Decomposes a transform for a text string into the font size and displacement by the horizontal and vertical axes.</summary>
        /// <param name="matrix">The mutated transform prior to decomposition, and the normalized transform after it.</param>
        /// <param name="fontSize">The font size.</param>
        /// <param name="offset">The displacement.</param>
        /// <returns><c>true</c> if the transform is decomposed successfully; otherwise, <c>false</c>.</returns>
        public bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset)
        {
            var determinant = (matrix.m11 * matrix.m22) - (matrix.m12 * matrix.m21);
            if (determinant != 0)
            {
                var rcpWidth = Math.Sqrt((matrix.m11 * matrix.m11) + (matrix.m12 * matrix.m12));
                if (rcpWidth != 0)
                {
                    // The font size is |determinant| divided by the first-row length, the height
                    // of the parallelogram the two rows span. Example: m11 = m22 = 12, zero
                    // off-diagonals and offsets (24, 36) give determinant 144, row length 12 and
                    // font size 12.
                    fontSize = Math.Abs(determinant) / rcpWidth;

                    // This is the first component of the offsets carried back through the inverse
                    // linear part, times the font size. It is computed before normalization
                    // because it needs the unscaled entries; in the example it is 12*(12*24 -
                    // 0*36)/144 = 24.
                    var offsetX = fontSize * ((matrix.m22 * matrix.offsetX) - (matrix.m21 * matrix.offsetY)) / determinant;
                    var isM22VerticalDisplacement = !matrix.m22.Equals(0);
                    if (isM22VerticalDisplacement || !matrix.m21.Equals(0))
                    {
                        // Dividing the linear part by the font size normalizes it; in the example
                        // it becomes the identity.
                        var multiplier = 1 / fontSize;
                        matrix.m11 *= multiplier;
                        matrix.m12 *= multiplier;
                        matrix.m21 *= multiplier;
                        matrix.m22 *= multiplier;

                        // The vertical offset is solved from the normalized entries: from offsetY
                        // when m22 is nonzero, otherwise from offsetX through m21. In the example
                        // it is (36 - 24*0)/1 = 36, so offset is (24, 36).
                        offset = isM22VerticalDisplacement
                            ? new PdfPoint(offsetX, (matrix.offsetY - offsetX * matrix.m12) / matrix.m22)
                            : new PdfPoint(offsetX, (matrix.offsetX - offsetX * matrix.m11) / matrix.m21);

                        // The displacement now lives in offset, so the matrix keeps only its
                        // normalized linear part.
                        matrix.offsetX = 0;
                        matrix.offsetY = 0;

                        return true;
                    }
                }
            }
            // On failure the outputs are zeroed and the matrix is untouched, since every change
            // happens only on the success path.
            fontSize = 0.0;
            offset = default(PdfPoint);
            return false;
        }
    }
}
