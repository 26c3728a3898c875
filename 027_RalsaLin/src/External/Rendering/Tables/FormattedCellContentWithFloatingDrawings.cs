/*
 * Cell content that also owns floating drawings; it counts as non-empty even without render infos.
 * Its height grows to the lowest bottom edge of those drawings.
 */
using System;
using External.Rendering.DocumentObjectModel;
using External.Rendering.Shapes;
using External.Rendering;

namespace External.Rendering.Tables
{
	internal sealed class FormattedCellContentWithFloatingDrawings : FormattedCellContent
	{
		private readonly IFloatingDrawingsContainer floatingDrawingsContainer;

		internal FormattedCellContentWithFloatingDrawings(DocumentElements elements, RenderInfo[] renderInfos, IFloatingDrawingsContainer floatingDrawingsContainer)
			: base(elements, renderInfos)
		{
			this.floatingDrawingsContainer = floatingDrawingsContainer;
		}

		public override bool HasAnyFloatingDrawing
		{
			get { return true; }
		}

		public override IFloatingDrawingsContainer FloatingDrawingsContainer
		{
			get { return floatingDrawingsContainer; }
		}

		public override bool IsEmpty
		{
			get { return false; }
		}

		public override double Height
		{
			get { return Math.Max(base.Height, floatingDrawingsContainer.MaxRenderBoundsBottom()); }
		}
	}
}
