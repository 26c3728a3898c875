// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;
using RalsaLin.Drawing;

namespace External.Rendering.Shapes
{
    internal interface IFloatingDrawingsContainer : IFloatingDrawingArea
    {
        bool HasAnyFloatingDrawing { get; }
        List<FormattedDrawingObject> FloatingDrawings { get; }
        Rect GetMaxRect(ref Rect sourceRect, double actualSourceWidth);
        bool DoesFit(ref Rect contentRect, out double? newX, out bool newLine);
        bool DoesFitInRtl(ref Rect contentRect, out double? newX, out bool newLine);
    }

    internal interface IFloatingDrawingArea
    {
        Rect Box { get; set; }
        Rect ContentBox { get; set; }
        double CurrentTextColumnLeft { get; }
        double CurrentTextColumnWidth { get; }
        bool CoercePositionIfDrawingAffectsLayout { get; }
        IFloatingDrawingArea RootArea { get; }
    }

    /// <summary>
    /// A drawing laid out for rendering: its bounds, where it was before a move, how it sits
    /// against the text, and the geometry that draws it.
    /// </summary>
    internal abstract class FormattedDrawingObject
    {
        protected FormattedDrawingObject(External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawing, External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider geometryProvider)
        {
            DrawingCore = drawing;
            GeometryProvider = geometryProvider;
        }

        internal External.Rendering.DocumentObjectModel.Shapes.DrawingObject DrawingCore { get; }

        public External.Rendering.DocumentObjectModel.Shapes.DrawingObject Drawing => DrawingCore;

        protected External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider GeometryProvider { get; }

        public Rect Bounds { get; set; }

        public Point BoundsTopLeft
        {
            get => Bounds.TopLeft;
            set => Bounds = new Rect(value, Bounds.Size);
        }

        public Point? PreviousPosition { get; set; }

        public bool RemoveFromContainerAfterRendering { get; set; }

        public bool RequestedReformatting { get; set; }

        public bool Reformatted { get; set; }

        public Rect RenderBounds => CalculateRenderBounds();

        public Point RenderBoundsBottomLeft => RenderBounds.BottomLeft;

        protected virtual Rect ContentBox => Bounds;

        protected virtual Thickness? GeometryMargin => null;

        protected virtual Rect CalculateRenderBounds() => Bounds;

        protected virtual void Reset()
        {
        }

        protected abstract void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode);

        protected abstract void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos);

        public External.Rendering.DocumentObjectModel.Shapes.DrawingObject DrawingObject => DrawingCore;

        /// <summary>Lays out a drawing of the paragraph: its size, then what its kind formats inside the area.</summary>
        public static FormattedDrawingObject Format(External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawing, DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            FormattedDrawingObject formatted = Create(drawing);
            Size size = drawing.Size;
            formatted.Bounds = new Rect(new Point(0, 0), new Size(size.Width, size.Height));
            formatted.FormatDrawing(documentRenderer, fieldInfos, prevRenderInfo, area, isMinMaxMode);
            return formatted;
        }

        private static FormattedDrawingObject Create(External.Rendering.DocumentObjectModel.Shapes.DrawingObject drawing)
        {
            switch (drawing)
            {
                case External.Rendering.DocumentObjectModel.Shapes.Image image:
                    return new FormattedImage(image);
                case External.Rendering.DocumentObjectModel.Shapes.TextFrame textFrame:
                    return new FormattedTextFrame(textFrame);
                case External.Rendering.DocumentObjectModel.Shapes.Barcode barcode:
                    return barcode.BarcodeType == External.Rendering.DocumentObjectModel.Shapes.BarcodeType.QR ? new FormattedQRCode(barcode) : new FormattedBarcode(barcode);
                case External.Rendering.DocumentObjectModel.Shapes.Shape shape:
                    return new FormattedShape(shape);
                default:
                    throw new NotSupportedException("Drawing of type " + drawing.GetType().Name + " cannot be formatted.");
            }
        }

        public void Render(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
            => RenderDrawing(drawingContext, documentRenderer, fieldInfos);
    }

    internal abstract class FormattedDrawingObject<TDrawingObject> : FormattedDrawingObject where TDrawingObject : External.Rendering.DocumentObjectModel.Shapes.DrawingObject
    {
        protected FormattedDrawingObject(TDrawingObject drawing, External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider geometryProvider)
            : base(drawing, geometryProvider)
        {
        }

        public new TDrawingObject Drawing => (TDrawingObject)DrawingCore;
    }
}
