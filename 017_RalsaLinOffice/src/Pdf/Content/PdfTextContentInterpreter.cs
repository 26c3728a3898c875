namespace RalsaLin.Office.Pdf.Content
{
    using RalsaLin.Office.Pdf.Content.Marked;
    using System.Collections.Generic;

    /// <summary>
    /// Holds the text positioning state used while interpreting text: a current and a pending end
    /// matrix, each with a validity flag, the line matrix, a marked-content depth and a list of
    /// displacements.
    /// </summary>
    internal sealed class PdfTextContentInterpreter
    {
        internal PdfMatrix endTransform;
        internal bool isEndTransformValid = true;
        internal PdfMatrix transform;
        internal bool isTransformValid = true;
        internal PdfMatrix lineTransform;
        internal int markDepth;
        internal readonly IList<double> displacements = new List<double>();

        /// <summary>
        /// Sets every matrix to identity, marks both valid and drops the collected displacements;
        /// markDepth is not touched.
        /// </summary>
        internal void Begin()
        {
            this.displacements.Clear();
            this.endTransform = this.transform = this.lineTransform = PdfMatrix.Identity;
            this.isEndTransformValid = this.isTransformValid = true;
        }

        /// <summary>
        /// The pending end matrix and its validity become the current ones, the displacements are
        /// cleared, and value starts a new, valid pending matrix.
        /// </summary>
        internal void Reset(ref PdfMatrix value)
        {
            this.transform = this.endTransform;
            this.isTransformValid = this.isEndTransformValid;
            this.displacements.Clear();
            this.endTransform = value;
            this.isEndTransformValid = true;
        }
    }
}
