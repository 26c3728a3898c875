using System.Diagnostics;
using RalsaLin.Office.Drawing;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Tables;
using External.Rendering.Shapes;

namespace External.Rendering.Tables
{
    /// <summary>
    /// Represents a pre-formatted cell content.
    /// </summary>
    class FormattedCellContent : CellContent
    {
        /// <summary>
        /// Initializes a new instance of the
        /// FormattedCellContent type used for an empty formatted cell content.
        /// </summary>
        public static readonly FormattedCellContent
        	Empty = new FormattedCellContent(null, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly DocumentElements elements;

        /// <summary>
        /// Initializes a new instance of the FormattedCellContent type.
        /// </summary>
        /// <param name="elements">The elements.</param>
        /// <param name="renderInfos">The render infos.</param>
        protected FormattedCellContent(DocumentElements elements, RenderInfo[] renderInfos)
        {
            this.elements = elements;
            RenderInfos = renderInfos;
        }

        /// <summary>
        /// Returns the floating-drawing subtype only when the container actually holds a drawing,
        /// so plain cells skip the extra height and render work.
        /// </summary>
        public static FormattedCellContent Create(DocumentElements elements, RenderInfo[] renderInfos,
            IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            if (floatingDrawingsContainer == null || !floatingDrawingsContainer.HasAnyFloatingDrawing)
                return new FormattedCellContent(elements, renderInfos);
            return new FormattedCellContentWithFloatingDrawings(elements, renderInfos, floatingDrawingsContainer);
        }

        /// <summary>
        /// Gets or sets the render infos.
        /// </summary>
        /// <value>The render infos.</value>
        public RenderInfo[] RenderInfos { get; private set; }

        public override DocumentElements Elements { get { return elements; } }

        /// <summary>
        /// Empty only when there are no render infos; elements alone do not make content non-empty.
        /// </summary>
        public override bool IsEmpty
        {
            get { return RenderInfos == null || RenderInfos.Length == 0; }
        }

        /// <summary>
        /// Base content never carries floating drawings; the subtype overrides this to true.
        /// </summary>
        public override bool HasAnyFloatingDrawing { get { return false; } }

        public virtual IFloatingDrawingsContainer FloatingDrawingsContainer { get { return null; } }

        /// <summary>
        /// Breakable across pages when there are several render infos, or a single paragraph
        /// spanning more than one line.
        /// </summary>
        public override bool CanBeBreakable
        {
            get {
                return RenderInfos != null && (RenderInfos.Length > 1 ||
                    (RenderInfos.Length == 1 && RenderInfos[0].FormatInfo is ParagraphFormatInfo &&
                    ((ParagraphFormatInfo)RenderInfos[0].FormatInfo).LineCount > 1));
            }
        }

        /// <summary>
        /// Gets the height of the contained renders.
        /// </summary>
        /// <value>The height.</value>
        public override double Height
        {
            get { return RenderInfo.GetTotalHeight(RenderInfos); }
        }

        /// <summary>
        /// Gets the width of the contained renders.
        /// </summary>
        /// <value>The width.</value>
        public override double Width
        {
            get { return RenderInfo.GetTotalWidth(RenderInfos); }
        }

        /// <summary>
        /// Gets a value indicating whether this FormattedCellContent is
        /// completely formatted.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this formatting is finished; otherwise, <c>false</c>.
        /// </value>
        public override bool IsFormatComplete
        {
            get { return ContentRenderer.IsFormatComplete(Elements, LastRenderInfo); }
        }

        /// <summary>
        /// Gets the last render info.
        /// </summary>
        /// <value>The last render info.</value>
        public RenderInfo LastRenderInfo
        {
            // Null when there are no render infos; IsFormatComplete passes this on to
            // ContentRenderer.
            get
            {
                if (RenderInfos != null && RenderInfos.Length > 0)
                    return RenderInfos[RenderInfos.Length - 1];
                return null;
            }
        }

        public override string ToString()
        {
            // Empty content yields an empty string, so Elements, which is null on Empty, is never
            // touched here.
            if (!IsEmpty)
                return Elements.ToString();
            return string.Empty;
        }
    }
}
