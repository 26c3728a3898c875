/*
 * Provides the floating-drawing area for one table cell. It stores the cell's outer box and
 * content box, and it collects the floating drawings placed in it. The IFloatingDrawingsContainer
 * fitting and sizing queries are forwarded to the GetMaxRectCore, DoesFitCore and DoesFitInRtlCore
 * helpers called on this instance. Those helpers can read the boxes and text-column bounds through
 * the IFloatingDrawingArea members. RootArea falls back to the cell itself when no root container
 * has been assigned.
 */
using System.Collections.Generic;
using RalsaLin.Office.Drawing;
using External.Rendering.Shapes;

namespace External.Rendering.Tables
{
	sealed class FormattedCellFloatingDrawingsContainer : IFloatingDrawingsContainer, IFloatingDrawingArea
    {
        Rect box;
        Rect contentBox;
        List<FormattedDrawingObject> floatingDrawings;

        public FormattedCellFloatingDrawingsContainer(double availableWidth, double leftPadding, double rightPadding)
        {
            // The outer box starts at -leftPadding, so content x 0 lines up with the content box.
            // Its width adds both paddings; for example, width 100 with paddings 5 and 7 gives a
            // box from -5 that is 112 wide. A double.MaxValue width is kept unchanged instead of
            // having the paddings added. Both heights start at zero.
            box = new Rect(
                -leftPadding, 0, availableWidth != double.MaxValue ?
                    availableWidth + leftPadding + rightPadding : availableWidth, 0);
            contentBox = new Rect(new Size(availableWidth, 0));
        }

        public IFloatingDrawingsContainer RootFloatingDrawingsContainer { get; set; }

        public bool HasAnyFloatingDrawing { get { return floatingDrawings != null && floatingDrawings.Count > 0; } }

        List<FormattedDrawingObject> IFloatingDrawingsContainer.FloatingDrawings
        {
            get {
                // The list is created on first access, so HasAnyFloatingDrawing stays false until
                // a drawing is actually added.
                if (floatingDrawings == null)
                    floatingDrawings = new List<FormattedDrawingObject>();
                return floatingDrawings;
            }
        }

        Rect IFloatingDrawingsContainer.GetMaxRect(ref Rect sourceRect,
            double actualSourceWidth)
        {
            return this.GetMaxRectCore(ref sourceRect, actualSourceWidth);
        }

        bool IFloatingDrawingsContainer.DoesFit(ref Rect contentRect, out double? newX,
            out bool newLine)
        {
            return this.DoesFitCore(ref contentRect, out newX, out newLine);
        }

        bool IFloatingDrawingsContainer.DoesFitInRtl(ref Rect contentRect,
            out double? newX, out bool newLine)
        {
            return this.DoesFitInRtlCore(ref contentRect, out newX, out newLine);
        }

        #region IFloatingDrawingArea Members

        Rect IFloatingDrawingArea.Box { get { return box; } set { box = value; } }

        Rect IFloatingDrawingArea.ContentBox { get { return contentBox; } set { contentBox = value; } }

        double IFloatingDrawingArea.CurrentTextColumnLeft { get { return contentBox.Left; } }

        double IFloatingDrawingArea.CurrentTextColumnWidth { get { return contentBox.Width; } }

        bool IFloatingDrawingArea.CoercePositionIfDrawingAffectsLayout { get { return true; } }

        IFloatingDrawingArea IFloatingDrawingArea.RootArea
        {
            get {
                // Without an assigned root, this cell acts as its own root area.
                return RootFloatingDrawingsContainer ?? this;
            }
        }

        #endregion
    }
}
