using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.Matrices
{
    /// <summary>
    /// Represents the scaling (m, 0, 0, n, 0, 0) type matrix extender.
    /// </summary>
    internal sealed class PdfScalingMatrixExtender : IPdfMatrixExtender
	{
        /// <summary>
        /// Inverts the specified transformation.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <returns>True, if the <paramref name="matrix"/> is invertable, otherwise false.</returns>
        public bool Invert(ref PdfMatrix matrix)
		{
			// A zero scale on either axis makes the matrix singular. The matrix is left untouched
			// in that case and false is returned. Exact comparison is used here, not a comparer.
			if (matrix.m11 == 0 || matrix.m22 == 0)
				return false;

			// The inverse of a diagonal matrix has reciprocal diagonal entries. For example, (2,
			// 0, 0, 4) becomes (0.5, 0, 0, 0.25).
			matrix.m11 = 1 / matrix.m11;
			matrix.m22 = 1 / matrix.m22;
			return true;
		}

        /// <summary>
        /// Prepends the <paramref name="additionalTransform"/> on the <paramref name="transform"/>.
        /// </summary>
        /// <param name="additionalTransform">Represents the additional transformation.</param>
        /// <param name="transform">Represents the base transformation.</param>
        public void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform)
		{
			// This computes additional × transform, with the additional matrix applied first. Its
			// offsets are scaled by this matrix, while this matrix has no offset of its own to
			// add.
			switch (additionalTransform.type)
			{
				case PdfMatrixTypes.Identity:
					break;
				case PdfMatrixTypes.Translation:
					// For example, a translation of (10, 5) applied before a scale of (2, 3) gives
					// offsets of (20, 15).
					transform.offsetX = additionalTransform.offsetX * transform.m11;
					transform.offsetY = additionalTransform.offsetY * transform.m22;
					transform.type = PdfMatrixTypes.TranslationScaling;
					break;
				case PdfMatrixTypes.Scaling:
					// A product of two scalings stays a scaling, so the type is not changed.
					transform.m11 *= additionalTransform.m11;
					transform.m22 *= additionalTransform.m22;
					break;
				case PdfMatrixTypes.TranslationScaling:
					// The offsets are computed before the diagonal is multiplied because they need
					// the original scale. Swapping these lines would scale the offsets by the
					// combined factors.
					transform.offsetX = additionalTransform.offsetX * transform.m11;
					transform.offsetY = additionalTransform.offsetY * transform.m22;
					transform.m11 *= additionalTransform.m11;
					transform.m22 *= additionalTransform.m22;
					transform.type = PdfMatrixTypes.TranslationScaling;
					break;
				case PdfMatrixTypes.Unknown:
					transform.offsetX = additionalTransform.offsetX * transform.m11;
					transform.offsetY = additionalTransform.offsetY * transform.m22;
					// For this product, m12 is a12 times sy and m21 is a21 times sx. Both use the
					// base diagonal, so they must be computed before m11 and m22 are overwritten.
					transform.m12 = additionalTransform.m12 * transform.m22;
					transform.m21 = additionalTransform.m21 * transform.m11;
					transform.m11 *= additionalTransform.m11;
					transform.m22 *= additionalTransform.m22;
					transform.type = PdfMatrixTypes.Unknown;
					break;
			}
		}

        /// <summary>
        /// Appends the <paramref name="additionalTransform"/> with the <paramref name="transform"/>.
        /// </summary>
        /// <param name="transform">Represents the base transformation.</param>
        /// <param name="additionalTransform">Represents the additional transformation.</param>
        public void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform)
		{
			// This computes transform × additional, with this scaling applied first. The base has
			// no offset, so the result takes the additional matrix's offsets unscaled.
			switch (additionalTransform.type)
			{
				case PdfMatrixTypes.Identity:
					break;
				case PdfMatrixTypes.Translation:
					// For example, a scale of (2, 3) followed by a translation of (10, 5) gives
					// offsets of (10, 5).
					transform.offsetX = additionalTransform.offsetX;
					transform.offsetY = additionalTransform.offsetY;
					transform.type = PdfMatrixTypes.TranslationScaling;
					break;
				case PdfMatrixTypes.Scaling:
					transform.m11 *= additionalTransform.m11;
					transform.m22 *= additionalTransform.m22;
					break;
				case PdfMatrixTypes.TranslationScaling:
					transform.m11 *= additionalTransform.m11;
					transform.m22 *= additionalTransform.m22;
					transform.offsetX = additionalTransform.offsetX;
					transform.offsetY = additionalTransform.offsetY;
					transform.type = PdfMatrixTypes.TranslationScaling;
					break;
				case PdfMatrixTypes.Unknown:
					// m12 must be computed before m11 changes, and m21 before m22 changes, because
					// each depends on the original scale value.
					transform.m12 = transform.m11 * additionalTransform.m12;
					transform.m11 *= additionalTransform.m11;
					transform.m21 = transform.m22 * additionalTransform.m21;
					transform.m22 *= additionalTransform.m22;
					transform.offsetX = additionalTransform.offsetX;
					transform.offsetY = additionalTransform.offsetY;
					transform.type = PdfMatrixTypes.Unknown;
					break;
			}
		}

        /// <summary>
        /// Translates the specified <paramref name="matrix"/> using the specified <paramref name="offset"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="offset">Represents the translation offset.</param>
		public void Translate(ref PdfMatrix matrix, ref PdfPoint offset)
		{
			// The offset is expressed in the source space, so it is multiplied by the scale. For
			// example, an offset of (4, 1) with a scale of (2, 3) gives (8, 3). The diagonal is
			// kept.
			matrix.offsetX = offset.X * matrix.m11;
			matrix.offsetY = offset.Y * matrix.m22;
			matrix.type = PdfMatrixTypes.TranslationScaling;
		}

        /// <summary>
        /// Horizontally translates the specified <paramref name="matrix"/> using the specified <paramref name="offsetX"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="offsetX">Represents the translation horizontal offset.</param>
		public void TranslateHorizontal(ref PdfMatrix matrix, double offsetX)
		{
			// offsetY is not written, so it keeps its current value, which is zero for a Scaling
			// matrix.
			matrix.offsetX = offsetX * matrix.m11;
			matrix.type = PdfMatrixTypes.TranslationScaling;
		}

        /// <summary>
        /// Vertically translates the specified <paramref name="matrix"/> using the specified <paramref name="offsetY"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="offsetY">Represents the translation vertical offset.</param>
		public void TranslateVertical(ref PdfMatrix matrix, double offsetY)
		{
			// offsetX is not written, so it keeps its current value.
			matrix.offsetY = offsetY * matrix.m22;
			matrix.type = PdfMatrixTypes.TranslationScaling;
		}

        /// <summary>
        /// Transforms the specified <paramref name="point"/> using the specified <paramref name="matrix"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="point">Represents the <see cref="PdfPoint"/>.</param>
        /// <returns>Represents the transformed point.</returns>
        public PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point)
		{
			// The offsets are zero for this type, so only the diagonal is applied.
			return new PdfPoint(point.X * matrix.m11, point.Y * matrix.m22);
		}

        /// <summary>
        /// Transforms the specified <paramref name="rect"/> using the specified <paramref name="matrix"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="rect">Represents the <see cref="PdfRect"/>.</param>
        public void Transform(ref PdfMatrix matrix, ref PdfRect rect)
		{
			// All four edges are scaled first, and then the rectangle is normalised.
			rect.left *= matrix.m11;
			rect.bottom *= matrix.m22;
			rect.width *= matrix.m11;
			rect.height *= matrix.m22;
			// A negative scale turns the width negative, so left is moved to the new minimum. For
			// example, left 10 and width 20 with m11 = -2 give left -20 and width -40, which
			// normalise to left -60 and width 40.
			if (rect.width < 0)
			{
				rect.left += rect.width;
				rect.width = -rect.width;
			}
			// The same normalisation applies vertically, so height is never negative after the
			// call.
			if (rect.height < 0)
			{
				rect.bottom += rect.height;
				rect.height = -rect.height;
			}
		}

        /// <summary>
        /// Gets the horizontal displacement between the specified transformations.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="next">Represents the next transformation.</param>
        /// <param name="comparer">Represents the equality comparer.</param>
        /// <param name="value">Represents the displacement value.</param>
        /// <returns>True, if the transformation was successfull, otherwise false.</returns>
		public bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer,
			out double value)
		{
            // Zero scale, judged by the comparer's tolerance, cannot be divided by. The result is
            // NaN and false is returned.
            if (comparer.Equals(matrix.m11, 0))
            {
                value = double.NaN;
                return false;
            }
            // The next matrix's offset is converted back into this matrix's unscaled space. For
            // example, an offset of 30 with m11 = 2 gives 15.
            value = next.offsetX / matrix.m11;
			return true;
		}

        /// <summary>
        /// Gets the vertical displacement between the specified transformations.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="next">Represents the next transformation.</param>
        /// <param name="comparer">Represents the equality comparer.</param>
        /// <param name="value">Represents the displacement value.</param>
        /// <returns>True, if the transformation was successfull, otherwise false.</returns>
		public bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer,
			out double value)
		{
            // A zero vertical scale cannot be divided by, so the result is NaN and false is
            // returned.
            if (comparer.Equals(matrix.m22, 0))
            {
                value = double.NaN;
                return false;
            }
            // For example, an offsetY of 9 with m22 = 3 gives a displacement of 3.
            value = next.offsetY / matrix.m22;
			return true;
		}

        /// <summary>
        /// Gets displacement between the specified transformations.
        /// </summary>
        /// <param name="next">Represents the next transformation.</param>
        /// <param name="comparer">Represents the equality comparer.</param>
        /// <param name="value">Represents the displacement value.</param>
        /// <returns>True, if the transformation was successfull, otherwise false.</returns>
		public bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer,
			out PdfPoint value)
		{
            // Both axes must be invertible before either quotient is computed. On failure the
            // value is the default point.
            if (comparer.Equals(matrix.m11, 0) || comparer.Equals(matrix.m22, 0))
            {
                value = new PdfPoint();
                return false;
            }
            value = new PdfPoint(next.offsetX / matrix.m11, next.offsetY / matrix.m22);
			return true;
		}

        /// <summary>
        /// Determines whether the specified instance is equal to another instance ignoring the translation
        /// <see cref="PdfMatrix.offsetX"/> and <see cref="PdfMatrix.offsetY"/> members.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="other">Represents the <see cref="PdfMatrix"/> to compare.</param>
        /// <param name="comparer">Represents the object comparer to be use.</param>
        /// <returns>True, if the specified <paramref name="matrix"/> instance is equal to another instance ignoring
        /// the translation <see cref="PdfMatrix.offsetX"/> and <see cref="PdfMatrix.offsetY"/> members,
        /// otherwise false.</returns>
        public bool EqualsLinear(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
		{
			// This matrix has no offsets, so only the diagonal is compared. Depending on the
			// branch, either matrix may be rewritten.
			switch (other.type)
			{
				case PdfMatrixTypes.Identity:
				case PdfMatrixTypes.Translation:
					// Against a matrix with a unit linear part, this scaling matches only when it
					// has unit factors. This matrix is then itself rewritten to the Identity form
					// with its diagonal zeroed.
					if (comparer.Equals(1, matrix.m11) && comparer.Equals(1, matrix.m22))
					{
						matrix.m11 = matrix.m22 = 0;
						matrix.type = PdfMatrixTypes.Identity;
						return true;
					}
					return false;
				case PdfMatrixTypes.Scaling:
				case PdfMatrixTypes.TranslationScaling:
					// Offsets are ignored here, so matching diagonals are enough and neither
					// matrix is changed.
					if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22))
						return true;
					return false;
				case PdfMatrixTypes.Unknown:
					// A general matrix matches if it has no shear and the same diagonal. It is
					// relabelled TranslationScaling, and its m12 and m21 fields are left as they
					// are.
					if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m12, 0) &&
						comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, matrix.m22))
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
        /// Determines whether the specified instance is equal to another instance.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="other">Represents the <see cref="PdfMatrix"/> to compare.</param>
        /// <param name="comparer">Represents the object comparer to be use.</param>
        /// <returns>True, if the specified <paramref name="matrix"/> instance is equal to another instance,
        /// otherwise false.</returns>
        public bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer)
		{
			// On a match, one or both matrices may be rewritten to a simpler type. Callers pass
			// them by reference and should expect this.
			switch (other.type)
			{
				case PdfMatrixTypes.Identity:
					// A unit scaling equals the identity. This matrix becomes Identity with a
					// zeroed diagonal.
					if (comparer.Equals(1, matrix.m11) && comparer.Equals(1, matrix.m22))
					{
						matrix.m11 = matrix.m22 = 0;
						matrix.type = PdfMatrixTypes.Identity;
						return true;
					}
					return false;
				case PdfMatrixTypes.Translation:
					if (comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0) &&
						comparer.Equals(1, matrix.m11) && comparer.Equals(1, matrix.m22))
					{
						// Both matrices are brought to the zeroed Identity form, so the stored
						// fields agree with the new type.
						matrix.m11 = matrix.m22 = other.m11 = other.m22 = other.offsetX = other.offsetY = 0;
						matrix.type = other.type = PdfMatrixTypes.Identity;
						return true;
					}
					return false;
				case PdfMatrixTypes.Scaling:
					if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22))
						return true;
					return false;
				case PdfMatrixTypes.TranslationScaling:
					if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m22, matrix.m22) &&
						comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0))
					{
						// Zero offsets with the same diagonal mean other is really a pure scaling,
						// so it is downgraded and its offsets are cleared.
						other.offsetX = other.offsetY = 0;
						other.type = PdfMatrixTypes.Scaling;
						return true;
					}
					return false;
				case PdfMatrixTypes.Unknown:
					if (comparer.Equals(other.m11, matrix.m11) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) &&
						comparer.Equals(other.m22, matrix.m22) && comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0))
					{
						// Shear and offsets are zeroed so that other matches the stored Scaling
						// form, which keeps only the diagonal.
						other.m12 = other.m21 = other.offsetX = other.offsetY = 0;
						other.type = PdfMatrixTypes.Scaling;
						return true;
					}
					return false;
				default:
					return false;
			}
		}

        /// <summary>
        /// Gets the result of square root operation on (XX * XX)+(XY * XY) in current matrix.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <returns>Represents the computed value.</returns>
		public double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix)
		{
			// m12 is zero for this type, so the square root of m11² + 0 reduces to |m11|.
			return Math.Abs(matrix.m11);
		}

        /// <summary>
        /// Gets the result of absolutize operation on |XX * YY - XY * YX| in current matrix.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <returns>Represents the computed value.</returns>
		public double AbsM11M22MinusM12M21(ref PdfMatrix matrix)
		{
			// The off-diagonal product is zero for this type, so the determinant is just the
			// product of the scales. For example, (2, -3) gives 6.
			return Math.Abs(matrix.m11 * matrix.m22);
		}

        /// <summary>
        /// Decomposes the specified <paramref name="matrix"/> to the font size and offset.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="fontSize">Represents the font size.</param>
        /// <param name="offset">Represents the offset value.</param>
        /// <returns>True, if the <paramref name="matrix"/> can be decomposed to the specified font size and offset,
        /// otherwise false.</returns>
		public bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset)
		{
			// A uniform positive scale is entirely a font size. The matrix is reset to default,
			// and the caller receives the size with no residual transform.
			if (matrix.m11 > 0 && matrix.m11 == matrix.m22)
			{
				fontSize = matrix.m11;
				offset = new PdfPoint();
				matrix = new PdfMatrix();
				return true;
			}

			// Otherwise, the larger absolute scale is used as the font size and the matrix keeps
			// the remainder. For example, (2, -3) gives a size of 3 and leaves (0.667, -1).
			fontSize = Math.Max(Math.Abs(matrix.m11), Math.Abs(matrix.m22));
			offset = new PdfPoint();
			// If both scales are zero there is no size to divide by, so false is returned and the
			// matrix is left unchanged.
			if (fontSize != 0)
			{
				// The reciprocal is computed once and reused for both axes, so that fontSize times
				// the remaining matrix gives back the original.
				var invFS = 1 / fontSize;
				matrix.m11 *= invFS;
				matrix.m22 *= invFS;
				return true;
			}

			return false;
		}
	}
}
