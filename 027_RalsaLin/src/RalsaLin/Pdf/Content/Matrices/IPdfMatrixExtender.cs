/*
 * Declares matrix helpers that work on PdfMatrix values the caller passes by ref, so Invert,
 * Prepend, Append and the Translate family can change the caller's matrix in place. Displacement
 * lookups follow the Try pattern: the bool result tells whether the out value was produced. Both
 * the lookups and the equality checks take a caller-supplied IEqualityComparer<double>, which
 * leaves any numeric tolerance to the caller.
 */
using RalsaLin.Pdf.Objects.IO;

using System.Collections.Generic;
using System.Reflection;

namespace RalsaLin.Pdf.Content.Matrices
{
    [Obfuscation]
    internal interface IPdfMatrixExtender
    {
        bool Invert(ref PdfMatrix matrix);

        void Prepend(ref PdfMatrix additionalTransform, ref PdfMatrix transform);
        void Append(ref PdfMatrix transform, ref PdfMatrix additionalTransform);

        void Translate(ref PdfMatrix matrix, ref PdfPoint offset);
        void TranslateHorizontal(ref PdfMatrix matrix, double offsetX);
        void TranslateVertical(ref PdfMatrix matrix, double offsetY);

        PdfPoint Transform(ref PdfMatrix matrix, ref PdfPoint point);
        void Transform(ref PdfMatrix matrix, ref PdfRect rect);

        bool TryGetHorizontalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value);
        bool TryGetVerticalDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out double value);
        bool TryGetDisplacement(ref PdfMatrix matrix, ref PdfMatrix next, IEqualityComparer<double> comparer, out PdfPoint value);

        bool EqualsLinear(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer);
        bool Equals(ref PdfMatrix matrix, ref PdfMatrix other, IEqualityComparer<double> comparer);

        double SqrtM11Pow2PlusM12Pow2(ref PdfMatrix matrix);
        double AbsM11M22MinusM12M21(ref PdfMatrix matrix);

        bool DecomposeTextTransform(ref PdfMatrix matrix, out double fontSize, out PdfPoint offset);
    }
}
