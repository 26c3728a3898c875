/*
 * Two IPdfMatrixExtender implementations do PdfMatrix arithmetic for matrices whose own type is a
 * pure translation or a translation with axis-aligned scaling, so each operation skips the terms
 * it treats as zero or one. Each class reads only the fields its kind uses: the translation class
 * never reads m11 or m22 of its own matrix, and the scaling class never reads its m12 or m21.
 * Prepend and Append switch on the type of the other operand and write the product into transform,
 * raising transform.type when the product needs more terms. Points are row vectors, p' = p·M, so
 * Append applies transform first and additionalTransform second. The comparison methods may also
 * rewrite a matching operand into a simpler type, which is why they take ref parameters.
 */
namespace RalsaLin.Pdf.Content.Matrices
{
    #region using
    using System.Collections.Generic;
    #endregion

    /// <summary>
    /// Works on a matrix whose linear part is treated as the identity, so only offsetX and offsetY
    /// carry information.
    /// </summary>
    internal sealed class PdfTranslationMatrixExtender : IPdfMatrixExtender
    {
        #region operation methods

        /// <summary>
        /// Negating the offsets inverts a pure translation, which never fails.
        /// </summary>
        public bool Invert(ref PdfMatrix matrix)
        {
            matrix.offsetX = -matrix.offsetX;
            matrix.offsetY = -matrix.offsetY;
            return true;
        }

        /// <summary>
        /// Computes additionalTransform·transform, so additionalTransform acts first and this
        /// translation is then added on top. Its offsets therefore pass through unchanged and only
        /// need adding, and the linear part is copied from additionalTransform.
        /// </summary>
        public void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform)
        {
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Translation:
                    transform.offsetX += additionalTransform.offsetX;
                    transform.offsetY += additionalTransform.offsetY;
                    break;
                case PdfMatrixTypes.Scaling:
                    // A scaling followed by a translation keeps the translation's offsets as they
                    // are; only the diagonal is taken over.
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    transform.type = PdfMatrixTypes.TranslationScaling;
                    break;
                case PdfMatrixTypes.TranslationScaling:
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    transform.offsetX += additionalTransform.offsetX;
                    transform.offsetY += additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.TranslationScaling;
                    break;
                case PdfMatrixTypes.Unknown:
                    transform.m11 = additionalTransform.m11;
                    transform.m12 = additionalTransform.m12;
                    transform.m21 = additionalTransform.m21;
                    transform.m22 = additionalTransform.m22;
                    transform.offsetX += additionalTransform.offsetX;
                    transform.offsetY += additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.Unknown;
                    break;
            }
        }

        /// <summary>
        /// Computes transform·additionalTransform, so this translation's offsets are themselves
        /// pushed through the linear part of additionalTransform before its own offsets are added.
        /// </summary>
        public void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform)
        {
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Translation:
                    transform.offsetX += additionalTransform.offsetX;
                    transform.offsetY += additionalTransform.offsetY;
                    break;
                case PdfMatrixTypes.Scaling:
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    // Example: offsetX 3 followed by a scale of 2 gives offsetX 6.
                    transform.offsetX *= additionalTransform.m11;
                    transform.offsetY *= additionalTransform.m22;
                    transform.type = PdfMatrixTypes.TranslationScaling;
                    break;
                case PdfMatrixTypes.TranslationScaling:
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    transform.offsetX = transform.offsetX * additionalTransform.m11 + additionalTransform.offsetX;
                    transform.offsetY = transform.offsetY * additionalTransform.m22 + additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.TranslationScaling;
                    break;
                case PdfMatrixTypes.Unknown:
                    transform.m11 = additionalTransform.m11;
                    transform.m12 = additionalTransform.m12;
                    transform.m21 = additionalTransform.m21;
                    transform.m22 = additionalTransform.m22;
                    // offsetX is overwritten on the next line but the new offsetY still needs its
                    // old value, so it is kept here.
                    double tmp = transform.offsetX;
                    transform.offsetX = transform.offsetX * additionalTransform.m11 + transform.offsetY * additionalTransform.m21 + additionalTransform.offsetX;
                    transform.offsetY = tmp * additionalTransform.m12 + transform.offsetY * additionalTransform.m22 + additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.Unknown;
                    break;
            }
        }

        /// <summary>
        /// With an identity linear part a local offset moves the origin by the same amount, so no
        /// scaling is applied.
        /// </summary>
        public void Translate(ref PdfMatrix matrix, ref PdfPoint offset)
        {
            matrix.offsetX += offset.X;
            matrix.offsetY += offset.Y;
        }

        public void TranslateHorizontal(ref PdfMatrix matrix, double offsetX)
        {
            matrix.offsetX += offsetX;
        }

        public void TranslateVertical(ref PdfMatrix matrix, double offsetY)
        {
            matrix.offsetY += offsetY;
        }

        public PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point)
        {
            return new PdfPoint(point.X+matrix.offsetX, point.Y+matrix.offsetY);
        }

        /// <summary>
        /// Width and height are left alone because a translation only moves the rectangle's corner.
        /// </summary>
        public void Transform(ref PdfMatrix matrix, ref PdfRect rect)
        {
            rect.left += matrix.offsetX;
            rect.bottom += matrix.offsetY;
        }

        /// <summary>
        /// The offset difference between the two matrices is already the displacement in local
        /// units because nothing is scaled; comparer goes unused and the result is always true.
        /// </summary>
        public bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            value = next.offsetX - matrix.offsetX;
            return true;
        }

        public bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            value = next.offsetY - matrix.offsetY;
            return true;
        }

        public bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out PdfPoint value)
        {
            value = new PdfPoint(next.offsetX - matrix.offsetX, next.offsetY - matrix.offsetY);
            return true;
        }

        /// <summary>
        /// Compares only the linear parts. This matrix's linear part is the identity, so the
        /// question is whether other's is too; on a match other may be relabelled in place with a
        /// simpler type.
        /// </summary>
        public bool EqualsLinear(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                case PdfMatrixTypes.Translation:
                    return true;
                case PdfMatrixTypes.Scaling:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1))
                    {
                        // A unit scaling is relabelled Identity, and its m11 and m22 are stored as
                        // zero, matching how the Equals methods in this file store Identity.
                        other.m11 = other.m22 = 0;
                        other.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.TranslationScaling:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1))
                    {
                        // Only the type changes here; m11 and m22 keep their stored values of
                        // about 1.
                        other.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Unknown:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, 1))
                    {
                        other.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Full comparison including offsets. A match against a simpler or equal form can relabel
        /// this matrix or other, so later calls see the cheaper type.
        /// </summary>
        public bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                    if (comparer.Equals(0, matrix.offsetX) && comparer.Equals(0, matrix.offsetY))
                    {
                        // A translation with zero offsets is rewritten as Identity, with its
                        // remaining fields set to zero.
                        matrix.m11 = matrix.m22 = matrix.offsetX = matrix.offsetY = 0;
                        matrix.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Translation:
                    return comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY);
                case PdfMatrixTypes.Scaling:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1) && comparer.Equals(0, matrix.offsetX) && comparer.Equals(0, matrix.offsetY))
                    {
                        // Both matrices collapse to Identity, because a unit scaling equals a
                        // translation only when the translation has zero offsets.
                        matrix.m11 = matrix.m22 = matrix.offsetX = matrix.offsetY = other.m11 = other.m22 = 0;
                        matrix.type = other.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.TranslationScaling:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1) && comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY))
                    {
                        // other is demoted to Translation, with its diagonal snapped to exactly 1
                        // so tolerance noise does not linger.
                        other.m11 = other.m22 = 1;
                        other.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Unknown:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, 1) && comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY))
                    {
                        other.m11 = other.m22 = 1;
                        other.m12 = other.m21 = 0;
                        other.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
                default:
                    return false;
            }
        }

        /// <summary>
        /// With m11 taken as 1 and m12 as 0, sqrt(1² + 0²) is 1.
        /// </summary>
        public double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix)
        {
            return 1;
        }

        /// <summary>
        /// The determinant of an identity linear part is 1, so the absolute value is 1.
        /// </summary>
        public double AbsM11M22MinusM12M21(ref PdfMatrix matrix)
        {
            return 1;
        }

        /// <summary>
        /// A translation has no scale, so the font size is 1, the whole offset is handed back
        /// through offset, and the matrix is replaced by a default PdfMatrix.
        /// </summary>
        public bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset)
        {
            fontSize = 1;
            offset = matrix.Offset;
            matrix = new PdfMatrix();
            return true;
        }

        #endregion
    }

    /// <summary>
    /// Works on a matrix with diagonal scale m11, m22 and offsets, where m12 and m21 are treated as
    /// zero.
    /// </summary>
    internal sealed class PdfTranslationScalingMatrixExtender : IPdfMatrixExtender
    {
        #region operation methods

        /// <summary>
        /// Fails and leaves the matrix untouched when either scale is exactly zero, because that
        /// matrix has no inverse.
        /// </summary>
        public bool Invert(ref PdfMatrix matrix)
        {
            if (matrix.m11 == 0 || matrix.m22 == 0)
                return false;

            matrix.m11 = 1 / matrix.m11;
            matrix.m22 = 1 / matrix.m22;

            // m11 already holds the reciprocal at this point. Example: x' = 2x + 4 gives m11 = 0.5
            // and offsetX = -4·0.5 = -2, that is x = 0.5x' - 2.
            matrix.offsetX = -matrix.offsetX * matrix.m11;
            matrix.offsetY = -matrix.offsetY * matrix.m22;

            return true;
        }

        /// <summary>
        /// Computes additionalTransform·transform. The offsets of additionalTransform are scaled by
        /// this matrix's diagonal, so every use of the old m11 and m22 must come before they are
        /// multiplied.
        /// </summary>
        public void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform)
        {
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Translation:
                    // Example: m11 = 2 and an earlier shift of 3 move the result by 6.
                    transform.offsetX += additionalTransform.offsetX * transform.m11;
                    transform.offsetY += additionalTransform.offsetY * transform.m22;
                    break;
                case PdfMatrixTypes.Scaling:
                    transform.m11 *= additionalTransform.m11;
                    transform.m22 *= additionalTransform.m22;
                    break;
                case PdfMatrixTypes.TranslationScaling:
                    transform.offsetX += additionalTransform.offsetX * transform.m11;
                    transform.offsetY += additionalTransform.offsetY * transform.m22;
                    transform.m11 *= additionalTransform.m11;
                    transform.m22 *= additionalTransform.m22;
                    break;
                case PdfMatrixTypes.Unknown:
                    transform.offsetX += additionalTransform.offsetX * transform.m11;
                    transform.offsetY += additionalTransform.offsetY * transform.m22;
                    // Off-diagonal terms of the product diag-scale the general matrix by columns:
                    // m12 takes m22 and m21 takes m11, both still the old values.
                    transform.m12 = additionalTransform.m12 * transform.m22;
                    transform.m21 = additionalTransform.m21 * transform.m11;
                    transform.m11 *= additionalTransform.m11;
                    transform.m22 *= additionalTransform.m22;
                    transform.type = PdfMatrixTypes.Unknown;
                    break;
            }
        }

        /// <summary>
        /// Computes transform·additionalTransform, so this matrix's offsets are mapped through the
        /// linear part of additionalTransform.
        /// </summary>
        public void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform)
        {
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Translation:
                    transform.offsetX += additionalTransform.offsetX;
                    transform.offsetY += additionalTransform.offsetY;
                    break;
                case PdfMatrixTypes.Scaling:
                    transform.m11 *= additionalTransform.m11;
                    transform.m22 *= additionalTransform.m22;
                    transform.offsetX *= additionalTransform.m11;
                    transform.offsetY *= additionalTransform.m22;
                    break;
                case PdfMatrixTypes.TranslationScaling:
                    transform.m11 *= additionalTransform.m11;
                    transform.m22 *= additionalTransform.m22;
                    transform.offsetX = transform.offsetX * additionalTransform.m11 + additionalTransform.offsetX;
                    transform.offsetY = transform.offsetY * additionalTransform.m22 + additionalTransform.offsetY;
                    break;
                case PdfMatrixTypes.Unknown:
                    // The product diag(m11, m22)·A scales A by rows, so m12 uses the old m11 and
                    // m21 the old m22, each read before that diagonal entry is updated.
                    transform.m12 = transform.m11 * additionalTransform.m12;
                    transform.m11 *= additionalTransform.m11;
                    transform.m21 = transform.m22 * additionalTransform.m21;
                    transform.m22 *= additionalTransform.m22;
                    // Keeps the old offsetX for computing offsetY after offsetX is overwritten.
                    double tmp = transform.offsetX;
                    transform.offsetX = transform.offsetX * additionalTransform.m11 + transform.offsetY * additionalTransform.m21 + additionalTransform.offsetX;
                    transform.offsetY = tmp * additionalTransform.m12 + transform.offsetY * additionalTransform.m22 + additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.Unknown;
                    break;
            }
        }

        /// <summary>
        /// The offset is given in local units, so it is scaled by the diagonal before being added.
        /// This is the same as prepending a translation.
        /// </summary>
        public void Translate(ref PdfMatrix matrix, ref PdfPoint offset)
        {
            matrix.offsetX += offset.X * matrix.m11;
            matrix.offsetY += offset.Y * matrix.m22;
        }

        public void TranslateHorizontal(ref PdfMatrix matrix, double offsetX)
        {
            matrix.offsetX += offsetX * matrix.m11;
        }

        public void TranslateVertical(ref PdfMatrix matrix, double offsetY)
        {
            matrix.offsetY += offsetY * matrix.m22;
        }

        public PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point)
        {
            return new PdfPoint(point.X * matrix.m11 + matrix.offsetX, point.Y * matrix.m22 + matrix.offsetY);
        }

        /// <summary>
        /// Scales the corner and the size, then flips any negative extent so width and height stay
        /// non-negative. Example: left 1, width 3 and m11 = -2 give left -2, width -6, then left
        /// -8, width 6, which covers [-8, -2].
        /// </summary>
        public void Transform(ref PdfMatrix matrix, ref PdfRect rect)
        {
            rect.left *= matrix.m11;
            rect.bottom *= matrix.m22;
            rect.width *= matrix.m11;
            rect.height *= matrix.m22;

            if (rect.width<0)
            {
                rect.left += rect.width;
                rect.width = -rect.width;
            }

            if (rect.height<0)
            {
                rect.bottom += rect.height;
                rect.height = -rect.height;
            }

            // The offset is added only after the flip, because it moves the rectangle without
            // changing its extent.
            rect.left += matrix.offsetX;
            rect.bottom += matrix.offsetY;
        }

        /// <summary>
        /// Converts the change in offsetX between the two matrices back into local units by
        /// dividing by m11. Example: m11 = 2 and offsets 10 then 16 give 3. A scale the comparer
        /// treats as zero yields NaN and false.
        /// </summary>
        public bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            if (comparer.Equals(matrix.m11, 0))
            {
                value = double.NaN;
                return false;
            }

            value = (next.offsetX - matrix.offsetX) / matrix.m11;
            return true;
        }

        public bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            if (comparer.Equals(matrix.m22, 0))
            {
                value = double.NaN;
                return false;
            }

            value = (next.offsetY - matrix.offsetY) / matrix.m22;
            return true;
        }

        /// <summary>
        /// Fails with a default point if either axis scale counts as zero under comparer, since the
        /// division would then be meaningless.
        /// </summary>
        public bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out PdfPoint value)
        {
            if (comparer.Equals(matrix.m11, 0) || comparer.Equals(matrix.m22, 0))
            {
                value = new PdfPoint();
                return false;
            }

            value = new PdfPoint((next.offsetX - matrix.offsetX) / matrix.m11, (next.offsetY - matrix.offsetY) / matrix.m22);
            return true;
        }

        /// <summary>
        /// Compares only the diagonals. Where other has no scale, a unit diagonal here relabels
        /// this matrix as Translation; its offsets and diagonal values are kept.
        /// </summary>
        public bool EqualsLinear(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                case PdfMatrixTypes.Translation:
                    if (comparer.Equals(1, matrix.m11) && comparer.Equals(1, matrix.m22))
                    {
                        matrix.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Scaling:
                case PdfMatrixTypes.TranslationScaling:
                    return comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22);
                case PdfMatrixTypes.Unknown:
                    // A general matrix with zero off-diagonals and the same diagonal matches, and
                    // other is then relabelled as a scaled translation.
                    if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, matrix.m22))
                    {
                        other.type = PdfMatrixTypes.TranslationScaling;
                        return true;
                    }
                    return false;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Full comparison of scale and offset. A successful match against a simpler type relabels
        /// this matrix, and a match against a general matrix relabels other.
        /// </summary>
        public bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                    if (comparer.Equals(1, matrix.m11) && comparer.Equals(1, matrix.m22) && comparer.Equals(0, matrix.offsetX) && comparer.Equals(0, matrix.offsetY))
                    {
                        // A unit scale with zero offsets is stored as Identity with its fields set
                        // to zero, the same form the translation class uses.
                        matrix.m11 = matrix.m22 = matrix.offsetX = matrix.offsetY = 0;
                        matrix.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Translation:
                    if (comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY) && comparer.Equals(1, matrix.m11) && comparer.Equals(1, matrix.m22))
                    {
                        // Snaps the diagonal to exactly 1 before relabelling, so the matrix no
                        // longer carries tolerance noise.
                        matrix.m11 = matrix.m22 = 1;
                        matrix.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Scaling:
                    if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22) && comparer.Equals(0, matrix.offsetX) && comparer.Equals(0, matrix.offsetY))
                    {
                        // The offsets are cleared because the comparer only found them to be about
                        // zero.
                        matrix.offsetX = matrix.offsetY = 0;
                        matrix.type = PdfMatrixTypes.Scaling;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.TranslationScaling:
                    return comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22) && comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY);
                case PdfMatrixTypes.Unknown:
                    if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, matrix.m22) && comparer.Equals(other.offsetX, matrix.offsetX) && comparer.Equals(other.offsetY, matrix.offsetY))
                    {
                        other.m12 = other.m21 = 0;
                        other.type = PdfMatrixTypes.TranslationScaling;
                        return true;
                    }
                    return false;
                default:
                    return false;
            }
        }

        /// <summary>
        /// m12 is treated as zero, so sqrt(m11² + 0) reduces to |m11|.
        /// </summary>
        public double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix)
        {
            return System.Math.Abs(matrix.m11);
        }

        /// <summary>
        /// With zero off-diagonals the determinant is m11·m22; its absolute value is the area scale
        /// factor.
        /// </summary>
        public double AbsM11M22MinusM12M21(ref PdfMatrix matrix)
        {
            return System.Math.Abs(matrix.m11 * matrix.m22);
        }

        /// <summary>
        /// Splits the matrix into a font size, an offset, and what is left. It fails, leaving the
        /// matrix unchanged, if either scale is zero.
        /// </summary>
        public bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset)
        {
            // An equal positive scale on both axes is all font size, so the matrix is reset to a
            // default PdfMatrix and the offset is returned unchanged.
            if (matrix.m11 > 0 && matrix.m11 == matrix.m22)
            {
                fontSize = matrix.m11;
                offset = matrix.Offset;
                matrix = new PdfMatrix();
                return true;
            }

            if (matrix.m11 != 0 && matrix.m22 != 0)
            {
                // Example: m11 = 10, m22 = -5 and offsets (20, 30) give fontSize 10, a remaining
                // Scaling of (1, -0.5), and offset (20, -60). An equal negative scale such as -2
                // also arrives here and leaves (-1, -1).
                fontSize = System.Math.Max(System.Math.Abs(matrix.m11), System.Math.Abs(matrix.m22));
                double tmp = 1 / fontSize;
                matrix.m11 *= tmp;
                matrix.m22 *= tmp;
                // The offset is divided by the normalized scales, which have already been
                // multiplied by tmp.
                offset = new PdfPoint(matrix.offsetX / matrix.m11,matrix.offsetY / matrix.m22);
                matrix.offsetX = 0;
                matrix.offsetY = 0;
                matrix.type = PdfMatrixTypes.Scaling;
                return true;
            }

            fontSize = 0;
            offset = new PdfPoint();
            return false;
        }

        #endregion
    }
}
