/*
 * Holds text-position state between content operations: a current transform, a pending end
 * transform, validity flags for both, a line transform, a mark depth and recorded displacements.
 */
namespace RalsaLin.Pdf.Content;

internal sealed class PdfTextContentInterpreter
{
    internal bool isEndTransformValid;
    internal PdfMatrix endTransform;
    internal bool isTransformValid;
    internal PdfMatrix transform;
    internal PdfMatrix lineTransform;
    internal int markDepth;

    internal readonly System.Collections.Generic.IList<double> displacements = new System.Collections.Generic.List<double>();

    public PdfTextContentInterpreter()
    {
        this.isEndTransformValid = this.isTransformValid = true;
    }

    internal void Begin()
    {
        this.displacements.Clear();
        this.endTransform = this.transform = this.lineTransform = PdfMatrix.Identity;
        this.isEndTransformValid = this.isTransformValid = true;
    }

    /// <summary>
    /// Promotes the pending end transform and its validity to the current ones, then drops the
    /// collected displacements and makes value the new, valid end transform.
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
