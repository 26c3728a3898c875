/*
 * Cell content that FormattedCellContent.Create builds when the floating drawings container holds
 * at least one drawing. It is never reported empty, even without render infos, so the cell keeps
 * its drawings.
 */
using System;
using RalsaLin.Office.Drawing;
using External.Rendering.DocumentObjectModel;
using External.Rendering.Shapes;

namespace External.Rendering.Tables
{
	sealed class FormattedCellContentWithFloatingDrawings : FormattedCellContent
    {
        readonly IFloatingDrawingsContainer floatingDrawingsContainer;

        internal FormattedCellContentWithFloatingDrawings(DocumentElements elements, RenderInfo[] renderInfos,
            IFloatingDrawingsContainer floatingDrawingsContainer) : base(elements, renderInfos)
        {
            this.floatingDrawingsContainer = floatingDrawingsContainer;
        }

        public override bool HasAnyFloatingDrawing {
            get { return true; }
        }

        public override IFloatingDrawingsContainer FloatingDrawingsContainer
        {
            get { return floatingDrawingsContainer; }
        }

        public override bool IsEmpty {
            get { return false; }
        }

        public override double Height {
            // The height grows to the lowest bottom of the floating drawings when that lies below
            // the rendered content.
            get { return Math.Max(base.Height, floatingDrawingsContainer.MaxRenderBoundsBottom()); }
        }
    }
}
