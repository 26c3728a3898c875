using System;

namespace RalsaLin.Office.Pdf.Content.Matrices
{
    /// <summary>
    /// Specifies various PDF matrix types.
    /// </summary>
    [Flags]
    internal enum PdfMatrixTypes
    {
        /// <summary>
        /// Identity matrix, it does not cause any transformation.
        /// </summary>
        Identity = 0,

        /// <summary>
        /// Translation matrix, which translates points.
        /// </summary>
        Translation = 1,

        /// <summary>
        /// Scaling matrix, which scales points.
        /// </summary>
        Scaling = 2,

        /// <summary>
        /// Translation and scaling matrix.
        /// </summary>
        TranslationScaling = Translation | Scaling,

        /// <summary>
        /// Unknown and unsupported matrix.
        /// </summary>
        Unknown = 4
    }
}
