/*
 * Writes collected text formatting back out as content operators on a target IPdfContentContext.
 * Write emits the format data through the inherited WriteContentFormat, passing a graphics-state
 * cache and the preferOperators flag, then emits Tm when the matrix is not the identity. The cache
 * is seeded from an existing graphics-state resource dictionary so that states already present can
 * be matched again.
 */
using System.Collections.Generic;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Annotations
{
    /// <summary/>
    internal sealed class PdfTextAppearanceToContentContext : PdfContentFormatDataProvider
    {
        #region Fields
        /// <summary>
        /// The destination that receives every emitted operator.
        /// </summary>
        private readonly IPdfContentContext context;
        /// <summary>
        /// Passed unchanged to WriteContentFormat on each Write.
        /// </summary>
        private readonly bool preferOperators;
        /// <summary>
        /// Maps graphics states to the cached instance that is reused when equal states are
        /// written.
        /// </summary>
        private readonly IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache;
        #endregion

        #region Constructors
        internal PdfTextAppearanceToContentContext(IPdfContentContext context, bool preferOperators, PdfGraphicsStateResourceDictionary graphicsStateResources, PdfDocument document)
            : base(document, null)
        {
            this.context = context;
            this.preferOperators = preferOperators;

            // Keys are compared with PdfGraphicsStateComparer.Instance instead of default
            // equality.
            this.graphicsStateCache = new Dictionary<PdfGraphicsState, PdfGraphicsState>(PdfGraphicsStateComparer.Instance);
            // A null resource dictionary leaves the cache empty.
            if (graphicsStateResources != null)
            {
                foreach (PdfGraphicsState graphicsState in graphicsStateResources)
                {
                    // Existing resource states are added before any Write, so that matching states
                    // found later resolve to them.
                    graphicsStateCache.GetOrAddCachedGraphicsState(graphicsState);
                }
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// The format data is written before the text matrix, so the matrix follows the state
        /// operators. Both parameters are ref.
        /// </summary>
        public void Write(ref PdfContentFormatData elementFormatData, ref PdfMatrix textMatrix)
        {
            this.WriteContentFormat(PdfContentFormatTypes.All, ref elementFormatData, this.context, this.preferOperators, this.graphicsStateCache);

            // An identity matrix emits no Tm. This matches the reading side, where a missing Tm
            // reads back as the identity.
            if (!textMatrix.IsIdentity)
            {
                this.context.SetTextTransform(textMatrix.m11, textMatrix.m12, textMatrix.m21, textMatrix.m22, textMatrix.offsetX, textMatrix.offsetY);
            }
        }
        #endregion
    }
}
