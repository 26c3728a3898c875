// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Rendering.Shapes
{
    internal interface IFloatingDrawingsContainer
    {
        List<FormattedDrawingObject> FloatingDrawings { get; }
        Rect GetMaxRect(ref Rect sourceRect, double actualSourceWidth);
        bool DoesFit(ref Rect contentRect, out double? newX, out bool newLine);
        bool DoesFitInRtl(ref Rect contentRect, out double? newX, out bool newLine);
    }

    internal interface IFloatingDrawingArea
    {
        Rect Box { get; }
        Rect ContentBox { get; }
        double CurrentTextColumnLeft { get; }
        double CurrentTextColumnWidth { get; }
        bool CoercePositionIfDrawingAffectsLayout { get; }
        IFloatingDrawingArea RootArea { get; }
    }

    internal abstract class FormattedDrawingObject
    {
    }

    internal abstract class FormattedDrawingObject<TDrawingObject> : FormattedDrawingObject where TDrawingObject : External.Rendering.DocumentObjectModel.Shapes.DrawingObject
    {
    }
}
