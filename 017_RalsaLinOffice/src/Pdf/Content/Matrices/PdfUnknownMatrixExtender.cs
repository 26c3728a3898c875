/*
 * Implements the operations on PDF affine matrices with fields m11, m12, m21, m22, offsetX and
 * offsetY, in row-vector form: a point (x, y) maps to (x·m11 + y·m21 + offsetX, x·m12 + y·m22 +
 * offsetY). The matrix being changed is treated as fully general, while the type flag of the other
 * operand picks a shortcut: an Identity operand does nothing, a Translation operand touches only
 * the offsets, and a Scaling operand only multiplies by its two factors. All methods work in place
 * through ref parameters. Prepend and Append never change the target's type, while Equals and
 * EqualsLinear may set it on a match. Comparisons use a caller-supplied comparer, so values that
 * are close but not identical can match.
 */
namespace RalsaLin.Office.Pdf.Content.Matrices
{
    using System;
    using System.Collections.Generic;

    internal sealed class PdfUnknownMatrixExtender : IPdfMatrixExtender
    {
        /// <summary>
        /// Inverts the matrix in place. It returns false and leaves the matrix unchanged when the
        /// determinant is exactly zero. Example: a scale of 2 with offset (4, 6) has determinant 4
        /// and inv 0.25, giving offsetX = (0·6 − 2·4)·0.25 = −2, offsetY = −3 and m11 = m22 = 0.5.
        /// </summary>
        public bool Invert(ref PdfMatrix matrix)
        {
            // Invert the transformation matrix.
            double determinant = matrix.m11 * matrix.m22 - matrix.m12 * matrix.m21;
            if (determinant == 0)
                return false;
            var inv = 1 / determinant;
            // offsetX and m11 are saved because each is overwritten before its last use below.
            double offsetX = matrix.offsetX;
            double m11 = matrix.m11;

            // The new offsets are computed first, while m11 to m22 still hold the original values
            // they depend on.
            matrix.offsetX = (matrix.m21 * matrix.offsetY - matrix.m22 * offsetX) * inv;
            matrix.offsetY = (matrix.m12 * offsetX - matrix.m11 * matrix.offsetY) * inv;

            matrix.m11 = matrix.m22 * inv;
            matrix.m12 = -matrix.m12 * inv;
            matrix.m21 = -matrix.m21 * inv;
            matrix.m22 = m11 * inv;
            return true;
        }

        /// <summary>
        /// Replaces transform with additionalTransform × transform, so additionalTransform acts on
        /// a point first and transform is then applied to the result.
        /// </summary>
        public void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform)
        {
            // The switch follows the other operand's type; a type that is not listed leaves
            // transform unchanged.
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Identity:
                    // vektor translation : offset'.x = offset.x; offset'.y = offset.y;
                    // scale vector       : x.scaling' = x.scaling; y.scaling' = y.scaling;
                    // shear / rotation   : m11' = m11; m12' = m12; m21' = m21; m22' = m22;

                    // do nothing
                    break;

                // A prepended translation acts in transform's input space, so it is run through
                // transform's linear part before being added; for example, m11 = 2 turns an
                // additional offsetX of 3 into a shift of 6.
                case PdfMatrixTypes.Translation:
                    // vektor translation : offset'.x = additional.offset.x * m11 + additional.offset.y * m21 + offset.x
                    //                      offset'.y = additional.offset.x * m12 + additional.offset.y * m22 + offset.y
                    // scale vector       : x.scaling' = x.scaling; y.scaling' = y.scaling;
                    // shear / rotation   : m11' = m11; m12' = m12; m21' = m21; m22' = m22;

                    transform.offsetX += additionalTransform.offsetX * transform.m11 + additionalTransform.offsetY * transform.m21;
                    transform.offsetY += additionalTransform.offsetX * transform.m12 + additionalTransform.offsetY * transform.m22;

                    // NO type change
                    break;

                case PdfMatrixTypes.Scaling:
                    // Prepending a scale multiplies row one (m11, m12) by the x factor and row two
                    // (m21, m22) by the y factor. The offsets stay put because the scale acts
                    // before transform's translation. For example, an x factor of 2 turns m11 = 3,
                    // m12 = 1 into 6 and 2.
                    transform.m11 *= additionalTransform.m11;
                    transform.m12 *= additionalTransform.m11;
                    transform.m21 *= additionalTransform.m22;
                    transform.m22 *= additionalTransform.m22;
                    break;

                case PdfMatrixTypes.TranslationScaling:
                    // vektor translation : offset'.x = additional.offset.x * m11 + additional.offset.y * m21 + offset.x
                    //                      offset'.y = additional.offset.x * m12 + additional.offset.y * m22 + offset.y

                    transform.offsetX += additionalTransform.offsetX * transform.m11 + additionalTransform.offsetY * transform.m21;
                    // The offsets are updated before the row scaling, because they must use
                    // transform's unscaled terms.
                    transform.offsetY += additionalTransform.offsetX * transform.m12 + additionalTransform.offsetY * transform.m22;

                    transform.m11 *= additionalTransform.m11;
                    transform.m12 *= additionalTransform.m11;
                    transform.m21 *= additionalTransform.m22;
                    transform.m22 *= additionalTransform.m22;
                    break;

                case PdfMatrixTypes.Unknown:
                    // vektor translation : offset'.x = additional.offset.x * m11 + additional.offset.y * m21 + offset.x
                    //                      offset'.y = additional.offset.x * m12 + additional.offset.y * m22 + offset.y
                    // shear / rotation   : m11' = additional.m11 * m11 + additional.m12 * m21; m12' = additional.m11 * m12 + additional.m12 * m22;
                    //                      m21' = additional.m21 * m11 + additional.m22 * m21; m22' = additional.m21 * m12 + additional.m22 * m22;

                    transform.offsetX += additionalTransform.offsetX * transform.m11 + additionalTransform.offsetY * transform.m21;
                    // The offsets are computed first from transform's old linear part. The new m11
                    // to m22 go into locals and are written only after all four are known, because
                    // each one uses the old values.
                    transform.offsetY += additionalTransform.offsetX * transform.m12 + additionalTransform.offsetY * transform.m22;

                    var m11 = additionalTransform.m11 * transform.m11 + additionalTransform.m12 * transform.m21;
                    var m12 = additionalTransform.m11 * transform.m12 + additionalTransform.m12 * transform.m22;
                    var m21 = additionalTransform.m21 * transform.m11 + additionalTransform.m22 * transform.m21;
                    var m22 = additionalTransform.m21 * transform.m12 + additionalTransform.m22 * transform.m22;
                    transform.m11 = m11;
                    transform.m12 = m12;
                    transform.m21 = m21;
                    transform.m22 = m22;
                    break;
            }
        }

        /// <summary>
        /// Replaces transform with transform × additionalTransform, so transform acts first and
        /// additionalTransform is then applied to the result, including to transform's offset.
        /// </summary>
        public void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform)
        {
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Identity:
                    // vektor translation : offset'.x = offset.x; offset'.y = offset.y;
                    // scale vector       : x.scaling' = x.scaling; y.scaling' = y.scaling;
                    // shear / rotation   : m11' = m11; m12' = m12; m21' = m21; m22' = m22;

                    // do nothing
                    break;

                case PdfMatrixTypes.Translation:
                    // vektor translation : offset'.x = offset.x + additional.offset.x; 
                    //                      offset'.y = offset.y + additional.offset.y;
                    // scale vector       : x.scaling' = x.scaling; 
                    //                      y.scaling' = y.scaling;
                    // shear / rotation   : m11' = m11; m12' = m12; m21' = m21; m22' = m22;

                    transform.offsetX += additionalTransform.offsetX;
                    transform.offsetY += additionalTransform.offsetY;
                    break;

                case PdfMatrixTypes.Scaling:
                    // vektor translation : offset'.x = offset.x * additional.x.scaling; 
                    //                      offset'.y = offset.y * additional.y.scaling;
                    // shear / rotation   : m11' = m11 * additional.x.scaling; 
                    //                      m12' = m12 * additional.y.scaling; 
                    //                      m21' = m21 * additional.x.scaling; 
                    //                      m22' = m22 * additional.y.scaling;

                    transform.m11 *= additionalTransform.m11;
                    // Appending a scale multiplies the first column (m11, m21, offsetX) by the x
                    // factor and the second column (m12, m22, offsetY) by the y factor.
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
                    // The existing offset is scaled first and the new translation is added
                    // afterwards; for example, offsetX 5 with x factor 2 and translation 1 gives
                    // 11.
                    transform.offsetX = transform.offsetX * additionalTransform.m11 + additionalTransform.offsetX;
                    transform.offsetY = transform.offsetY * additionalTransform.m22 + additionalTransform.offsetY;
                    break;

                case PdfMatrixTypes.Unknown:
                    // m11, m22 and offsetX are saved because each is overwritten before a later
                    // line still needs its old value. The statement order below depends on this:
                    // m22 is written before m21, so m21 must use the saved m22.
                    var m11 = transform.m11;
                    var m22 = transform.m22;
                    var offsetX = transform.offsetX;
                    transform.m11 = transform.m11 * additionalTransform.m11 + transform.m12 * additionalTransform.m21;
                    transform.m12 = m11 * additionalTransform.m12 + transform.m12 * additionalTransform.m22;
                    transform.m22 = transform.m21 * additionalTransform.m12 + transform.m22 * additionalTransform.m22;
                    transform.m21 = transform.m21 * additionalTransform.m11 + m22 * additionalTransform.m21;
                    transform.offsetX = transform.offsetX * additionalTransform.m11 + transform.offsetY * additionalTransform.m21 + additionalTransform.offsetX;
                    transform.offsetY = offsetX * additionalTransform.m12 + transform.offsetY * additionalTransform.m22 + additionalTransform.offsetY;
                    break;
            }
        }

        public void Translate(ref PdfMatrix matrix, ref PdfPoint offset)
        {
            // Moves the origin by an offset given in the matrix's own input space, so the shift is
            // run through the linear part; this is the same as prepending a translation.
            matrix.offsetX += (offset.X * matrix.m11 + offset.Y * matrix.m21);
            matrix.offsetY += (offset.X * matrix.m12 + offset.Y * matrix.m22);
        }

        public void TranslateHorizontal(ref PdfMatrix matrix, double offsetX)
        {
            // Shifts along the input x axis only, which is Translate with offset.Y = 0.
            matrix.offsetX += (offsetX * matrix.m11);
            matrix.offsetY += (offsetX * matrix.m12);
        }

        public void TranslateVertical(ref PdfMatrix matrix, double offsetY)
        {
            // Shifts along the input y axis only, which is Translate with offset.X = 0.
            matrix.offsetX += (offsetY * matrix.m21);
            matrix.offsetY += (offsetY * matrix.m22);
        }

        public PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point)
        {
            // Row-vector mapping; for example, m11 = 2, m22 = 3 and offset (1, 1) map the point
            // (4, 5) to (9, 16).
            return new PdfPoint(point.X * matrix.m11 + point.Y * matrix.m21 + matrix.offsetX, point.X * matrix.m12 + point.Y * matrix.m22 + matrix.offsetY);
        }

        /// <summary>
        /// Replaces rect with the axis-aligned bounding box of its four transformed corners, so a
        /// rotated rectangle grows to enclose all of them. Width and height are the maximum minus
        /// the minimum.
        /// </summary>
        public void Transform(ref PdfMatrix matrix, ref PdfRect rect)
        {
            var left = rect.left;
            var bottom = rect.bottom;
            var right = rect.left + rect.width;
            var top = rect.bottom + rect.height;
            var left_top_X = left * matrix.m11 + bottom * matrix.m21 + matrix.offsetX;
            var left_top_Y = left * matrix.m12 + bottom * matrix.m22 + matrix.offsetY;
            var right_top_X = right * matrix.m11 + bottom * matrix.m21 + matrix.offsetX;
            var right_top_Y = right * matrix.m12 + bottom * matrix.m22 + matrix.offsetY;
            var right_bottom_X = right * matrix.m11 + top * matrix.m21 + matrix.offsetX;
            var right_bottom_Y = right * matrix.m12 + top * matrix.m22 + matrix.offsetY;
            var left_bottom_X = left * matrix.m11 + top * matrix.m21 + matrix.offsetX;
            var left_bottom_Y = left * matrix.m12 + top * matrix.m22 + matrix.offsetY;

            // The minimum and maximum over all four corners are needed because rotation or
            // negative scaling can move any corner to any side.
            rect.left = Math.Min(Math.Min(left_top_X, right_top_X), Math.Min(right_bottom_X, left_bottom_X));
            rect.bottom = Math.Min(Math.Min(left_top_Y, right_top_Y), Math.Min(right_bottom_Y, left_bottom_Y));
            rect.width = Math.Max(Math.Max(left_top_X, right_top_X), Math.Max(right_bottom_X, left_bottom_X)) - rect.left;
            rect.height = Math.Max(Math.Max(left_top_Y, right_top_Y), Math.Max(right_bottom_Y, left_bottom_Y)) - rect.bottom;
        }

        /// <summary>
        /// Finds the value d for which TranslateHorizontal(matrix, d) would move matrix's offsets
        /// onto next's offsets, so that d·m11 = Δx and d·m12 = Δy. Returns false with NaN when m11
        /// and m12 both compare as zero.
        /// </summary>
        public bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            if (comparer.Equals(matrix.m11, 0d))
            {
                if (comparer.Equals(matrix.m12, 0d))
                {
                    value = Double.NaN;
                    return false;
                }
                value = (next.offsetY - matrix.offsetY) / matrix.m12;
            }
            else
            {
                // With m11 non-zero, the x difference gives d. A non-zero m12 must give the same d
                // under the comparer; otherwise false is returned, while value still holds the
                // x-based result. Example: m11 = 2, m12 = 0 and Δx = 6 give d = 3.
                value = (next.offsetX - matrix.offsetX) / matrix.m11;
                if (matrix.m12 != 0)
                {
                    var v2 = (next.offsetY - matrix.offsetY) / matrix.m12;
                    if (!comparer.Equals(v2, value))
                        return false;
                }
            }

            return true;
        }

        /// <summary>
        /// The vertical counterpart, solving d·m21 = Δx and d·m22 = Δy, the amounts that
        /// TranslateVertical would add.
        /// </summary>
        public bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            if (comparer.Equals(matrix.m22, 0d))
            {
                if (comparer.Equals(matrix.m21, 0d))
                {
                    value = Double.NaN;
                    return false;
                }
                value = (next.offsetX - matrix.offsetX) / matrix.m21;
            }
            else
            {
                // Here m22 decides first, and a non-zero m21 must agree with it under the
                // comparer.
                value = (next.offsetY - matrix.offsetY) / matrix.m22;
                if (matrix.m21 != 0)
                {
                    var v2 = (next.offsetX - matrix.offsetX) / matrix.m21;
                    if (!comparer.Equals(v2, value))
                        return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Solves for the offset that Translate would need to turn matrix's offsets into next's,
        /// using Cramer's rule on the 2×2 linear part. Returns false with a zero point when the
        /// determinant compares as zero.
        /// </summary>
        public bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out PdfPoint value)
        {
            var determinant = matrix.m11 * matrix.m22 - matrix.m12 * matrix.m21;

            if (comparer.Equals(determinant, 0d))
            {
                value = new PdfPoint();
                return false;
            }

            var inv = 1 / determinant;

            // Example: m11 = 2, m22 = 4, the other terms zero and an offset difference of (6, 8)
            // give determinant 8, so the result is (4·6 − 0)/8 = 3 and (2·8 − 0)/8 = 2.
            value = new PdfPoint(
                (matrix.m22 * (next.offsetX - matrix.offsetX) - matrix.m21 * (next.offsetY - matrix.offsetY)) * inv,
                (matrix.m11 * (next.offsetY - matrix.offsetY) - matrix.m12 * (next.offsetX - matrix.offsetX)) * inv);

            return true;
        }

        /// <summary>
        /// Compares only the linear part, ignoring offsets, with the checks chosen by other's type.
        /// On a match against an Identity or Translation other, matrix's type becomes Translation;
        /// against Scaling or TranslationScaling, it becomes TranslationScaling, since the offsets
        /// were not checked. An Unknown other only compares and leaves the type alone.
        /// </summary>
        public bool EqualsLinear(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                case PdfMatrixTypes.Translation:
                    if (comparer.Equals(1d, matrix.m11) && comparer.Equals(0d, matrix.m12) && comparer.Equals(0d, matrix.m21) && comparer.Equals(1d, matrix.m22))
                    {
                        matrix.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Scaling:
                case PdfMatrixTypes.TranslationScaling:
                    if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22) && comparer.Equals(0d, matrix.m12) && comparer.Equals(0d, matrix.m21))
                    {
                        matrix.type = PdfMatrixTypes.TranslationScaling;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Unknown:
                    return comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m12, matrix.m12) && comparer.Equals(other.m21, matrix.m21) && comparer.Equals(other.m22, matrix.m22);

                default:
                    return false;
            }
        }

        /// <summary>
        /// Compares all six values, with the checks chosen by other's type. On a match, matrix's
        /// type is set to other's type, and for Translation, Scaling and TranslationScaling the
        /// entries that type fixes are written as exact 1 or 0 so the stored numbers agree with the
        /// flag. An Unknown other only compares.
        /// </summary>
        public bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                    if (comparer.Equals(1d, matrix.m11) && comparer.Equals(0d, matrix.m12) && comparer.Equals(0d, matrix.m21) && comparer.Equals(1d, matrix.m22) && comparer.Equals(0d, matrix.offsetX) && comparer.Equals(0d, matrix.offsetY))
                    {
                        matrix.m11 = matrix.m12 = matrix.m21 = matrix.m22 = matrix.offsetX = matrix.offsetY = 0;
                        matrix.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Translation:
                    if (comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY) && comparer.Equals(1d, matrix.m11) && comparer.Equals(0d, matrix.m12) && comparer.Equals(0d, matrix.m21) && comparer.Equals(1d, matrix.m22))
                    {
                        matrix.m11 = matrix.m22 = 1;
                        matrix.m12 = matrix.m21 = 0;
                        matrix.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Scaling:
                    if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22) && comparer.Equals(0d, matrix.m12) && comparer.Equals(0d, matrix.m21) && comparer.Equals(0d, matrix.offsetX) && comparer.Equals(0d, matrix.offsetY))
                    {
                        matrix.m12 = matrix.m21 = matrix.offsetX = matrix.offsetY = 0;
                        matrix.type = PdfMatrixTypes.Scaling;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.TranslationScaling:
                    if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22) && comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY) && comparer.Equals(0d, matrix.m12) && comparer.Equals(0d, matrix.m21))
                    {
                        matrix.m12 = matrix.m21 = 0;
                        matrix.type = PdfMatrixTypes.TranslationScaling;
                        return true;
                    }
                    return false;

                case PdfMatrixTypes.Unknown:
                    return comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m12, matrix.m12) && comparer.Equals(other.m21, matrix.m21) && comparer.Equals(other.m22, matrix.m22) && comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY);

                default:
                    return false;
            }
        }

        public double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix)
        {
            // Length of the image of the unit x vector, which is the horizontal scale of the
            // matrix; for example, m11 = 3 and m12 = 4 give 5.
            return Math.Sqrt(matrix.m11 * matrix.m11 + matrix.m12 * matrix.m12);
        }

        public double AbsM11M22MinusM12M21(ref PdfMatrix matrix)
        {
            // The absolute determinant, which is the factor by which the matrix scales areas.
            return Math.Abs(matrix.m11 * matrix.m22 - matrix.m12 * matrix.m21);
        }

        /// <summary>
        /// Splits a text matrix into a font size, a position and a normalized matrix. The font size
        /// is |det| divided by the horizontal scale, the linear part is divided by that size, and
        /// both offsets are cleared once the position is returned through offset. If a check fails,
        /// such as a zero determinant, it returns false with size 0 and a zero point and leaves the
        /// matrix unchanged.
        /// </summary>
        public bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset)
        {
            var determinant = matrix.m11 * matrix.m22 - matrix.m12 * matrix.m21;

            if (determinant != 0)
            {
                var fm11pm12 = Math.Sqrt(matrix.m11 * matrix.m11 + matrix.m12 * matrix.m12);
                if (fm11pm12 != 0)
                {
                    fontSize = Math.Abs(determinant) / fm11pm12;

                    // Example: a uniform scale of 12 with offsets (24, 36) has determinant 144 and
                    // horizontal scale 12. The font size is therefore 12 and xO = 12·(12·24)/144 =
                    // 24, the matrix becomes the identity, and the offset is (24, 36).
                    var xO = fontSize * (matrix.m22 * matrix.offsetX - matrix.m21 * matrix.offsetY) / determinant;

                    var isMatrix22NonZero = matrix.m22 != 0;

                    if (isMatrix22NonZero || matrix.m21 != 0)
                    {
                        var fontSizeInv = 1 / fontSize;

                        matrix.m11 *= fontSizeInv;
                        matrix.m12 *= fontSizeInv;
                        matrix.m21 *= fontSizeInv;
                        matrix.m22 *= fontSizeInv;

                        if (isMatrix22NonZero)
                            offset = new PdfPoint(xO, (matrix.offsetY - xO * matrix.m12) / matrix.m22);
                        else
                            offset = new PdfPoint(xO, (matrix.offsetX - xO * matrix.m11) / matrix.m21);

                        matrix.offsetX = 0;
                        matrix.offsetY = 0;
                        return true;
                    }
                }
            }

            fontSize = 0;
            offset = new PdfPoint();
            return false;
        }
    }
}
