/*
 * Serves one cell as both the store of its floating drawings and the area they are placed in. box
 * spans the cell including its left and right padding, starting at -leftPadding. contentBox starts
 * at the origin with the available width. Both start with zero height and can be replaced through
 * the IFloatingDrawingArea setters. The fitting and sizing interface methods hand this object to
 * the shared FloatingDrawingsContainerExtensions core routines.
 */
using System.Collections.Generic;
using External.Rendering.Shapes;
using RalsaLin.Drawing;

namespace External.Rendering.Tables
{
	internal sealed class FormattedCellFloatingDrawingsContainer : IFloatingDrawingsContainer, IFloatingDrawingArea
	{
		private Rect box;
		private Rect contentBox;

		public FormattedCellFloatingDrawingsContainer(double availableWidth, double leftPadding, double rightPadding)
		{
			// double.MaxValue marks an unbounded width and is kept as is, without adding the
			// paddings.
			this.box = new Rect(-leftPadding, 0, availableWidth != double.MaxValue ? availableWidth + leftPadding + rightPadding : availableWidth, 0);
			this.contentBox = new Rect(new Size(availableWidth, 0));
		}

		public IFloatingDrawingsContainer RootFloatingDrawingsContainer { get; set; }

		public bool HasAnyFloatingDrawing
		{
			// Checks the field directly, so asking does not create the list.
			get { return floatingDrawings != null && floatingDrawings.Count > 0; }
		}

		private List<FormattedDrawingObject> floatingDrawings;

		List<FormattedDrawingObject> IFloatingDrawingsContainer.FloatingDrawings
		{
			// The list is created on first access through the interface and reused after that.
			get { return floatingDrawings ?? (floatingDrawings = new List<FormattedDrawingObject>()); }
		}

		Rect IFloatingDrawingsContainer.GetMaxRect(ref Rect sourceRect, double actualSourceWidth)
		{
			return FloatingDrawingsContainerExtensions.GetMaxRectCore(this, ref sourceRect, actualSourceWidth);
		}

		bool IFloatingDrawingsContainer.DoesFit(ref Rect contentRect, out double? newX, out bool newLine)
		{
			return FloatingDrawingsContainerExtensions.DoesFitCore(this, ref contentRect, out newX, out newLine);
		}

		bool IFloatingDrawingsContainer.DoesFitInRtl(ref Rect contentRect, out double? newX, out bool newLine)
		{
			return FloatingDrawingsContainerExtensions.DoesFitInRtlCore(this, ref contentRect, out newX, out newLine);
		}

		Rect IFloatingDrawingArea.Box
		{
			get { return box; }
			set { box = value; }
		}

		Rect IFloatingDrawingArea.ContentBox
		{
			get { return contentBox; }
			set { contentBox = value; }
		}

		double IFloatingDrawingArea.CurrentTextColumnLeft
		{
			get { return contentBox.Left; }
		}

		double IFloatingDrawingArea.CurrentTextColumnWidth
		{
			get { return contentBox.Width; }
		}

		bool IFloatingDrawingArea.CoercePositionIfDrawingAffectsLayout
		{
			get { return true; }
		}

		IFloatingDrawingArea IFloatingDrawingArea.RootArea
		{
			// Without a root container set, this cell area acts as its own root.
			get { return RootFloatingDrawingsContainer ?? this; }
		}
	}
}
