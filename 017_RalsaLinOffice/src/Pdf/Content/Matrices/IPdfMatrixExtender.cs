using System.Collections.Generic;

namespace RalsaLin.Office.Pdf.Content.Matrices
{
    /// <summary>
    /// Defines methods used with transformation matrices.
    /// </summary>
    internal interface IPdfMatrixExtender
    {
        /// <summary>
        /// Determines whether this matrix is invertible and, if it is, calculates the inverse.
        /// </summary>
        /// <param name="matrix">The reference to <see cref="PdfMatrix"/> to invert.</param>
        bool Invert(ref PdfMatrix matrix);

        /// <summary>
        /// Prepends a matrix to this matrix.
        /// </summary>
        /// <param name="additionalTransform">The <see cref="PdfMatrix"/> by which to prepend by.</param>
        /// <param name="transform">The reference to <see cref="PdfMatrix"/> to be transformed.</param>
        void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform);

        /// <summary>
        /// Appends a matrix to this matrix.
        /// </summary>
        /// <param name="transform">The reference to <see cref="PdfMatrix"/> to be transformed.</param>
        /// <param name="additionalTransform">The <see cref="PdfMatrix"/> by which to append by.</param>
        void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform);

        /// <summary>
        /// Translates this matrix by the specified <see cref="PdfPoint"/>.
        /// </summary>
        /// <param name="matrix">The reference to <see cref="PdfMatrix"/> to translate.</param>
        /// <param name="offset">The <see cref="PdfPoint"/> by which to translate.</param>
        void Translate(ref PdfMatrix matrix, ref PdfPoint offset);

        /// <summary>
        /// Horizontally translates this matrix by specified value.
        /// </summary>
        /// <param name="matrix">The reference to <see cref="PdfMatrix"/> to translate.</param>
        /// <param name="offsetX">The value by which to translate horizontally.</param>
        void TranslateHorizontal(ref PdfMatrix matrix, double offsetX);

        /// <summary>
        /// Vertically translates this matrix by specified value.
        /// </summary>
        /// <param name="matrix">The reference to <see cref="PdfMatrix"/> to translate.</param>
        /// <param name="offsetY">The value by which to translate vertically.</param>
        void TranslateVertical(ref PdfMatrix matrix, double offsetY);

        /// <summary>
        /// Transforms a point using a transformation matrix.
        /// </summary>
        /// <param name="matrix">The <see cref="PdfMatrix"/> to use to transform a point.</param>
        /// <param name="point">The <see cref="PdfPoint"/> to transform.</param>
        /// <returns>A <see cref="PdfPoint"/> that is the result of applying the transformation.</returns>
        PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point);

        /// <summary>
        /// Transforms a rectangle using a transformation matrix.
        /// </summary>
        /// <param name="matrix">The <see cref="PdfMatrix"/> to use to transform a point.</param>
        /// <param name="rect">The reference to <see cref="PdfRect"/> to transform.</param>
        void Transform(ref PdfMatrix matrix, ref PdfRect rect);

        /// <summary>
        /// Determines whether this matrix horizontally displaces the next matrix using the specified comparer.
        /// </summary>
        /// <param name="matrix">The matrix to check.</param>
        /// <param name="next">The matrix that is horizontally displaced.</param>
        /// <param name="comparer">The equality comparer to use to determine whether values are equal.</param>
        /// <param name="value">When this method returns, contains the horizontal displacement value.</param>
        bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next,
            IEqualityComparer<double> comparer, out double value);

        /// <summary>
        /// Determines whether this matrix vertically displaces the next matrix using the specified comparer.
        /// </summary>
        /// <param name="matrix">The matrix to check.</param>
        /// <param name="next">The matrix that is vertically displaced.</param>
        /// <param name="comparer">The equality comparer to use to determine whether values are equal.</param>
        /// <param name="value">When this method returns, contains the vertical displacement value.</param>
        bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next,
            IEqualityComparer<double> comparer, out double value);

        /// <summary>
        /// Determines whether this matrix displaces the next matrix using the specified comparer.
        /// </summary>
        /// <param name="matrix">The matrix to check.</param>
        /// <param name="next">The matrix that is displaced.</param>
        /// <param name="comparer">The equality comparer to use to determine whether values are equal.</param>
        /// <param name="value">When this method returns, contains the displacement value.</param>
        bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next,
            IEqualityComparer<double> comparer, out PdfPoint value);

        /// <summary>
        /// Determines whether the specified matrix is linearly equal to this matrix.
        /// </summary>
        /// <param name="matrix">The matrix to check.</param>
        /// <param name="other">The matrix to compare with.</param>
        /// <param name="comparer">The equality comparer to use to determine whether values are equal.</param>
        bool EqualsLinear(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer);

        /// <summary>
        /// Determines whether the specified matrix is equal to this matrix.
        /// </summary>
        /// <param name="matrix">The matrix to check.</param>
        /// <param name="other">The matrix to compare with.</param>
        /// <param name="comparer">The equality comparer to use to determine whether values are equal.</param>
        bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer);

        /// <summary>
        /// Gets the <see cref="PdfMatrix.M11"/> multiplied by itself plus <see cref="PdfMatrix.M12"/>
        /// multiplied by itself and square-rooted.
        /// </summary>
        /// <param name="matrix">The matrix to check.</param>
        double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix);

        /// <summary>
        /// Gets the absolute value of the <see cref="PdfMatrix.M11"/> multiplied by the
        /// <see cref="PdfMatrix.M22"/> subtracted by the <see cref="PdfMatrix.M12"/> multiplied by the
        /// <see cref="PdfMatrix.M21"/>.
        /// </summary>
        /// <param name="matrix">The matrix to check.</param>
        double AbsM11M22MinusM12M21(ref PdfMatrix matrix);

        /// <summary>
        /// Tries to decompose the specified transformational matrix to a font size and an offset.
        /// </summary>
        /// <param name="matrix">The matrix to decompose.</param>
        /// <param name="fontSize">The font size.</param>
        /// <param name="offset">The offset.</param>
        bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset);
    }
}
