using System;
using System.Collections.Generic;

namespace RalsaLin.Pdf.Content.Matrices
{
    /// <summary>
    /// Represents the identity (1, 0, 0, 1, 0, 0) type matrix extender.
    /// </summary>
    internal sealed class PdfIdentityMatrixExtender : IPdfMatrixExtender
	{
        /// <summary>
        /// Inverts the specified transformation.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <returns>True, if the <paramref name="matrix"/> is invertable, otherwise false.</returns>
		public bool Invert(ref PdfMatrix matrix)
		{
			// The identity matrix is its own inverse, so the matrix is left unchanged and the call
			// always succeeds.
			return true;
		}

        /// <summary>
        /// Prepends the <paramref name="additionalTransform"/> on the <paramref name="transform"/>.
        /// </summary>
        /// <param name="additionalTransform">Represents the additional transformation.</param>
        /// <param name="transform">Represents the base transformation.</param>
		public void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform)
		{
			// The base is the identity, so the product equals the additional transform. Only the
			// fields meaningful for the additional transform's type are copied, and the type is
			// taken over from it.
			switch (additionalTransform.type)
			{
				case PdfMatrixTypes.Identity:
					break;
				case PdfMatrixTypes.Translation:
					// Identity matrices are stored with zeroed diagonal fields, as the Equals
					// methods show. Once the type becomes Translation, the diagonal must be set to
					// 1 explicitly.
					transform.m11 = transform.m22 = 1;
					transform.offsetX = additionalTransform.offsetX;
					transform.offsetY = additionalTransform.offsetY;
					transform.type = PdfMatrixTypes.Translation;
					break;
				case PdfMatrixTypes.Scaling:
					// A Scaling matrix carries no offsets, so only the diagonal is copied.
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
					// For a general matrix all six fields are copied, because none of them can be
					// assumed.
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
        /// Appends the <paramref name="additionalTransform"/> with the <paramref name="transform"/>.
        /// </summary>
        /// <param name="transform">Represents the base transformation.</param>
        /// <param name="additionalTransform">Represents the additional transformation.</param>
		public void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform)
		{
			// Multiplying by the identity gives the other operand whichever side it is on, so
			// Append mirrors Prepend case for case.
			switch (additionalTransform.type)
			{
				case PdfMatrixTypes.Identity:
					break;
				case PdfMatrixTypes.Translation:
					// The diagonal is set to 1 for the same reason as in Prepend: an Identity
					// matrix may hold zeros there.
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
        /// Translates the specified <paramref name="matrix"/> using the specified <paramref name="offset"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="offset">Represents the translation offset.</param>
		public void Translate(ref PdfMatrix matrix, ref PdfPoint offset)
		{
			// Translating the identity gives a pure translation with the offset unchanged. For
			// example, an offset of (5, 7) produces (1, 0, 0, 1, 5, 7).
			matrix.m11 = matrix.m22 = 1;
			matrix.offsetX = offset.X;
			matrix.offsetY = offset.Y;
			matrix.type = PdfMatrixTypes.Translation;
		}

        /// <summary>
        /// Horizontally translates the specified <paramref name="matrix"/> using the specified <paramref name="offsetX"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="offsetX">Represents the translation horizontal offset.</param>
		public void TranslateHorizontal(ref PdfMatrix matrix, double offsetX)
		{
			// The diagonal is set to 1 because the stored Identity fields may be zero. offsetY is
			// not written, so it keeps whatever value it already had.
			matrix.m11 = matrix.m22 = 1;
			matrix.offsetX = offsetX;
			matrix.type = PdfMatrixTypes.Translation;
		}

        /// <summary>
        /// Vertically translates the specified <paramref name="matrix"/> using the specified <paramref name="offsetY"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="offsetY">Represents the translation vertical offset.</param>
		public void TranslateVertical(ref PdfMatrix matrix, double offsetY)
		{
			// The diagonal is set to 1 for the same reason. offsetX is not written, so it keeps
			// its previous value.
			matrix.m11 = matrix.m22 = 1;
			matrix.offsetY = offsetY;
			matrix.type = PdfMatrixTypes.Translation;
		}
        
        /// <summary>
        /// Transforms the specified <paramref name="point"/> using the specified <paramref name="matrix"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="point">Represents the <see cref="PdfPoint"/>.</param>
        /// <returns>Represents the transformed point.</returns>
		public PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point)
		{
			// The identity leaves every point unchanged, so the input is returned as is.
			return point;
		}

        /// <summary>
        /// Transforms the specified <paramref name="rect"/> using the specified <paramref name="matrix"/>.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <param name="rect">Represents the <see cref="PdfRect"/>.</param>
		public void Transform(ref PdfMatrix matrix, ref PdfRect rect)
		{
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
			// With an identity base, the displacement to the next matrix is its offset unscaled.
			// This never fails, so the comparer is not used.
			value = next.offsetX;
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
			value = next.offsetY;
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
			// The offsets of the next matrix are used directly, because the identity base has a
			// unit scale on both axes.
			value = new PdfPoint(next.offsetX, next.offsetY);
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
			// Only other is examined and may be normalised here. This matrix is the identity, so
			// equality depends only on other's linear part being the unit matrix.
			switch (other.type)
			{
				// Offsets are ignored here, so Identity and Translation always have a unit linear
				// part.
				case PdfMatrixTypes.Identity:
				case PdfMatrixTypes.Translation:
					return true;
				case PdfMatrixTypes.Scaling:
					if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1))
					{
						// A Scaling matrix with unit factors is relabelled Identity. Its diagonal
						// is zeroed to match the stored Identity form.
						other.m11 = other.m22 = 0;
						other.type = PdfMatrixTypes.Identity;
						return true;
					}
					return false;
				case PdfMatrixTypes.TranslationScaling:
					if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1))
					{
						// Only the linear part is the identity here, so the matrix is downgraded
						// to Translation and its offsets are kept.
						other.type = PdfMatrixTypes.Translation;
						return true;
					}
					return false;
				case PdfMatrixTypes.Unknown:
					if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m12, 0) &&
						comparer.Equals(other.m21, 0) && comparer.Equals(other.m22, 1))
					{
						// A general matrix whose linear part is the identity is relabelled
						// Translation. Its fields are not cleared, and any later code reads only
						// the offsets.
						other.type = PdfMatrixTypes.Translation;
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
			// On a match, other is rewritten to the canonical Identity form with its fields zeroed
			// and its type set to Identity. Callers should expect their argument to change.
			switch (other.type)
			{
				case PdfMatrixTypes.Identity:
					return true;
				case PdfMatrixTypes.Translation:
					// Only a translation of zero, within the comparer's tolerance, equals the
					// identity.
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
						// Unit scale factors make this the identity. The diagonal is zeroed to
						// match the stored Identity form.
						other.m11 = other.m22 = 0;
						other.type = PdfMatrixTypes.Identity;
						return true;
					}
					return false;
				case PdfMatrixTypes.TranslationScaling:
					// Both the scale and the offsets must be neutral before the matrix counts as
					// the identity.
					if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m22, 1) &&
						comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0))
					{
						other.m11 = other.m22 = other.offsetX = other.offsetY = 0;
						other.type = PdfMatrixTypes.Identity;
						return true;
					}
					return false;
				case PdfMatrixTypes.Unknown:
					// All six entries must match (1, 0, 0, 1, 0, 0) under the comparer.
					if (comparer.Equals(other.m11, 1) && comparer.Equals(other.m12, 0) && comparer.Equals(other.m21, 0) &&
						comparer.Equals(other.m22, 1) && comparer.Equals(other.offsetX, 0) && comparer.Equals(other.offsetY, 0))
					{
						other.m11 = other.m12 = other.m21 = other.m22 = other.offsetX = other.offsetY = 0;
						other.type = PdfMatrixTypes.Identity;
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
			// For the identity, the square root of 1*1 + 0*0 is 1.
			return 1;
		}

        /// <summary>
        /// Gets the result of absolutize operation on |XX * YY - XY * YX| in current matrix.
        /// </summary>
        /// <param name="matrix">Represents the <see cref="PdfMatrix"/>.</param>
        /// <returns>Represents the computed value.</returns>
        public double AbsM11M22MinusM12M21(ref PdfMatrix matrix)
		{
			// For the identity, the determinant is 1*1 - 0*0 = 1.
			return 1;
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
			// The identity stands for a font size of 1 with no offset, so decomposition always
			// succeeds and the matrix is left unchanged.
			fontSize = 1;
			offset = new PdfPoint();
			return true;
		}
	}
}
