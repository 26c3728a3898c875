/*
 * Implements the matrix operations for a matrix whose type is Identity, so every method can work
 * out its result from the other operand or from constants without multiplying. The code stores an
 * Identity matrix with its fields at zero. When a method turns one into another type, it must
 * write the unit diagonal itself and can rely on the untouched fields already being zero. In the
 * other direction, Equals and EqualsLinear rewrite the other matrix in place to that zeroed
 * Identity form, or to Translation, when it matches. All comparisons of coefficients go through
 * the supplied IEqualityComparer<double>, so the caller decides the tolerance.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Office.Pdf.Content.Matrices
{
    /// <summary>
    ///  Extends the information by the matrix type that is <see cref="PdfMatrixTypes.Identity"/>.
    /// </summary>
    sealed class PdfIdentityMatrixExtender : IPdfMatrixExtender
    {
        /// <summary>
        /// Identity is its own inverse, so the matrix is left untouched and inversion always
        /// reports success.
        /// </summary>
        public bool Invert(ref PdfMatrix matrix)
        {
            return true;
        }

        /// <summary>
        /// Combining identity with additionalTransform gives additionalTransform itself, so its
        /// fields and type are copied into transform. An Identity additionalTransform matches no
        /// case and leaves transform unchanged.
        /// </summary>
        public void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform)
        {
            switch (additionalTransform.type)
            {
                // m11 and m22 must be set to 1 here because the Identity form stores them as zero.
                // m12 and m21 keep their zero values, which is what a translation needs.
                case PdfMatrixTypes.Translation:
                    transform.m11 = transform.m22 = 1;
                    transform.offsetX = additionalTransform.offsetX;
                    transform.offsetY = additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.Translation;
                    break;

                // Offsets are not written because they are already zero in the Identity form, so
                // the result is a pure scale.
                case PdfMatrixTypes.Scaling:
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    transform.type = PdfMatrixTypes.Scaling;
                    break;

                // Both the scale and the offsets are copied. m12 and m21 stay zero.
                case PdfMatrixTypes.TranslationScaling:
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    transform.offsetX = additionalTransform.offsetX;
                    transform.offsetY = additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.TranslationScaling;
                    break;
                // A general matrix needs every coefficient copied, including the off-diagonal m12
                // and m21.
                case PdfMatrixTypes.Unknown:
                    transform.m11 = additionalTransform.m11;
                    transform.m12 = additionalTransform.m12;
                    transform.m21 = additionalTransform.m21;
                    transform.m22 = additionalTransform.m22;
                    transform.offsetX = additionalTransform.offsetX;
                    transform.offsetY = additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.Unknown;
                    break;
            }
        }

        /// <summary>
        /// With identity on the other side, the order of multiplication makes no difference, so
        /// this works the same as Prepend. For example, appending a translation by (5, 7) gives m11
        /// = m22 = 1, offsets (5, 7) and type Translation.
        /// </summary>
        public void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform)
        {
            switch (additionalTransform.type)
            {
                case PdfMatrixTypes.Translation:
                    transform.m11 = transform.m22 = 1;
                    transform.offsetX = additionalTransform.offsetX;
                    transform.offsetY = additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.Translation;
                    break;

                case PdfMatrixTypes.Scaling:
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    transform.type = PdfMatrixTypes.Scaling;
                    break;

                case PdfMatrixTypes.TranslationScaling:
                    transform.m11 = additionalTransform.m11;
                    transform.m22 = additionalTransform.m22;
                    transform.offsetX = additionalTransform.offsetX;
                    transform.offsetY = additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.TranslationScaling;
                    break;
                case PdfMatrixTypes.Unknown:
                    transform.m11 = additionalTransform.m11;
                    transform.m12 = additionalTransform.m12;
                    transform.m21 = additionalTransform.m21;
                    transform.m22 = additionalTransform.m22;
                    transform.offsetX = additionalTransform.offsetX;
                    transform.offsetY = additionalTransform.offsetY;
                    transform.type = PdfMatrixTypes.Unknown;
                    break;
            }
        }

        /// <summary>
        /// Turns the identity into a translation by offset. The diagonal is forced to 1 because it
        /// is stored as zero in the Identity form.
        /// </summary>
        public void Translate(ref PdfMatrix matrix, ref PdfPoint offset)
        {
            matrix.m11 = matrix.m22 = 1;
            matrix.offsetX = offset.X;
            matrix.offsetY = offset.Y;
            matrix.type = PdfMatrixTypes.Translation;
        }

        /// <summary>
        /// offsetY stays at its zero Identity value, so moving by 3 gives offsets (3, 0).
        /// </summary>
        public void TranslateHorizontal(ref PdfMatrix matrix, double offsetX)
        {
            matrix.m11 = matrix.m22 = 1;
            matrix.offsetX = offsetX;
            matrix.type = PdfMatrixTypes.Translation;
        }

        /// <summary>
        /// offsetX stays at zero, so moving by 4 gives offsets (0, 4).
        /// </summary>
        public void TranslateVertical(ref PdfMatrix matrix, double offsetY)
        {
            matrix.m11 = matrix.m22 = 1;
            matrix.offsetY = offsetY;
            matrix.type = PdfMatrixTypes.Translation;
        }

        /// <summary>
        /// Identity maps every point to itself, so the input point is returned as it is.
        /// </summary>
        public PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point)
        {
            return point;
        }

        /// <summary>
        /// Identity leaves the rectangle in place, so there is nothing to change.
        /// </summary>
        public void Transform(ref PdfMatrix matrix, ref PdfRect rect)
        {
        }

        /// <summary>
        /// The displacement from the identity to next is simply next's own offset, so the comparer
        /// is not consulted and success is always reported.
        /// </summary>
        public bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            value = next.offsetX;
            return true;
        }

        public bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value)
        {
            value = next.offsetY;
            return true;
        }

        /// <summary>
        /// Returns both offsets at once. A next with offsets (4, -2) gives the point (4, -2).
        /// </summary>
        public bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out PdfPoint value)
        {
            value = new PdfPoint(next.offsetX, next.offsetY);
            return true;
        }

        /// <summary>
        /// Tests whether the linear part (m11, m12, m21, m22) of other matches identity, ignoring
        /// offsets. Identity and Translation match by type alone. Other types are checked with the
        /// comparer, and on a match other is rewritten in place to a simpler type, so callers see
        /// its type change.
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
                        // A scaling of 1 carries no offsets, so other is reduced all the way to
                        // the zeroed Identity form.
                        other.m11 = other.m22 = 0;
                        other.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                // Offsets may be nonzero, so a unit scale reduces only to Translation. m11 and m22
                // already hold 1, as a Translation expects.
                case PdfMatrixTypes.TranslationScaling:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1))
                    {
                        other.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
                // A general matrix has an identity linear part only when the diagonal is 1 and
                // both off-diagonal entries are 0.
                case PdfMatrixTypes.Unknown:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, 1))
                    {
                        other.type = PdfMatrixTypes.Translation;
                        return true;
                    }
                    return false;
            }
            return false;
        }

        /// <summary>
        /// Tests full equality with identity: coefficients and offsets must all match under the
        /// comparer. On a match, other is rewritten to the zeroed Identity form, so comparing it
        /// again hits the first case.
        /// </summary>
        public bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
        {
            switch (other.type)
            {
                case PdfMatrixTypes.Identity:
                    return true;
                // A translation equals identity only when both offsets are zero under the
                // comparer. Offsets (0, 0) match, but (0, 1) does not.
                case PdfMatrixTypes.Translation:
                    if (comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0))
                    {
                        other.m11 = other.m22 = other.offsetX = other.offsetY = 0;
                        other.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Scaling:
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1))
                    {
                        other.m11 = other.m22 = 0;
                        other.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.TranslationScaling:
                    // All four stored values must match: a scale of 1 with a nonzero offset is not
                    // identity.
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1) && comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0))
                    {
                        other.m11 = other.m22 = other.offsetX = other.offsetY = 0;
                        other.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
                case PdfMatrixTypes.Unknown:
                    // Every one of the six fields is checked before the matrix is collapsed to
                    // Identity.
                    if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, 1) && comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0))
                    {
                        other.m11 = other.m12 = other.m21 = other.m22 = other.offsetX = other.offsetY = 0;
                        other.type = PdfMatrixTypes.Identity;
                        return true;
                    }
                    return false;
            }
            return false;
        }

        /// <summary>
        /// For identity, m11 = 1 and m12 = 0, so the result is sqrt(1 + 0) = 1. Reading the stored
        /// fields, which are zero in Identity form, would give 0 instead.
        /// </summary>
        public double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix)
        {
            return 1;
        }

        /// <summary>
        /// For identity the determinant is |1·1 − 0·0| = 1. It is returned directly for the same
        /// reason as above.
        /// </summary>
        public double AbsM11M22MinusM12M21(ref PdfMatrix matrix)
        {
            return 1;
        }

        /// <summary>
        /// An identity text matrix decomposes into a size of 1 and no offset. fontSize is therefore
        /// 1 and offset is a default-constructed point, and decomposition always succeeds.
        /// </summary>
        public bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset)
        {
            fontSize = 1;
            offset = new PdfPoint();
            return true;
        }
    }
}
