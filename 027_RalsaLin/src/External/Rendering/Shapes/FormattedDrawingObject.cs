using System;
using System.Collections.Generic;
using RalsaLin.Drawing;
using External.Rendering.DocumentObjectModel.Shapes;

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
    internal abstract class FormattedDrawingObject : IComparable<FormattedDrawingObject>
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

        /// <summary>
        /// The bottom-left corner of what is drawn; setting it moves the drawing there (inline
        /// drawings stand on the baseline).
        /// </summary>
        public Point RenderBoundsBottomLeft
        {
            get => RenderBounds.BottomLeft;
            set
            {
                var current = RenderBounds.BottomLeft;
                var bounds = Bounds;
                bounds.Offset(value.X - current.X, value.Y - current.Y);
                Bounds = bounds;
            }
        }

        private WrapStyle? WrapStyle => Drawing.Location?.WrapStyle;

        /// <summary>Text flows around the drawing (square or top and bottom wrapping).</summary>
        public bool AffectsLayout => WrapStyle == External.Rendering.DocumentObjectModel.Shapes.WrapStyle.Square || WrapStyle == External.Rendering.DocumentObjectModel.Shapes.WrapStyle.TopBottom;

        /// <summary>The drawing is drawn over the text: every floating drawing but those behind the text.</summary>
        public bool IsInFrontOfText => WrapStyle != External.Rendering.DocumentObjectModel.Shapes.WrapStyle.None;

        /// <summary>The drawing floats in front of the text and the text ignores it.</summary>
        public bool IsInFrontOfTextAndDoesntAffectLayout => WrapStyle == External.Rendering.DocumentObjectModel.Shapes.WrapStyle.InFrontOfText;

        /// <summary>The drawing lies behind the text and the text ignores it.</summary>
        public bool IsBehindTextAndDoesntAffectLayout => WrapStyle == External.Rendering.DocumentObjectModel.Shapes.WrapStyle.None;

        /// <summary>A drawing behind the text, anchored in a table cell and handed to the page's container.</summary>
        public bool IsTableAnchoredBehindText { get; set; }

        public double Rotation => Drawing.Transform?.Rotation ?? 0;

        public bool FlipHorizontal => Drawing.Transform?.FlipHorizontal ?? false;

        public bool FlipVertical => Drawing.Transform?.FlipVertical ?? false;

        public ShapePosition LeftShapePosition => Drawing.Location?.Left.ShapePosition ?? ShapePosition.Undefined;

        public ShapePosition TopShapePosition => Drawing.Location?.Top.ShapePosition ?? ShapePosition.Undefined;

        /// <summary>The rotation and flips of the drawing about the centre of its bounds.</summary>
        public Matrix RotateFlipMatrix => CreateRotateFlipMatrix(Bounds, Rotation, FlipHorizontal, FlipVertical, LeftShapePosition, TopShapePosition);

        /// <summary>
        /// Rotates by the angle (degrees) and mirrors about the centre of the rectangle. A drawing
        /// aligned to a side (left, right, top, bottom) is then moved so that its turned box still
        /// touches that side.
        /// </summary>
        public static Matrix CreateRotateFlipMatrix(Rect rect, double angle, bool flipHorizontal, bool flipVertical, ShapePosition leftShapePosition, ShapePosition topShapePosition)
        {
            if (angle % 360 == 0 && !flipHorizontal && !flipVertical)
                return Matrix.Identity;

            double centerX = rect.X + rect.Width / 2;
            double centerY = rect.Y + rect.Height / 2;
            var matrix = Matrix.CreateTranslation(-centerX, -centerY);
            matrix *= Matrix.CreateScaling(flipHorizontal ? -1 : 1, flipVertical ? -1 : 1);
            matrix *= Matrix.CreateRotation(angle);
            matrix *= Matrix.CreateTranslation(centerX, centerY);

            if (angle % 180 != 0)
            {
                var corners = new[] { rect.TopLeft, rect.TopRight, rect.BottomRight, rect.BottomLeft };
                matrix.Transform(corners);
                double left = double.MaxValue, top = double.MaxValue, right = double.MinValue, bottom = double.MinValue;
                foreach (var corner in corners)
                {
                    left = Math.Min(left, corner.X);
                    top = Math.Min(top, corner.Y);
                    right = Math.Max(right, corner.X);
                    bottom = Math.Max(bottom, corner.Y);
                }

                double dx = leftShapePosition == ShapePosition.Left || leftShapePosition == ShapePosition.Inside ? rect.Left - left
                    : leftShapePosition == ShapePosition.Right || leftShapePosition == ShapePosition.Outside ? rect.Right - right : 0;
                double dy = topShapePosition == ShapePosition.Top ? rect.Top - top
                    : topShapePosition == ShapePosition.Bottom ? rect.Bottom - bottom : 0;
                if (dx != 0 || dy != 0)
                    matrix *= Matrix.CreateTranslation(dx, dy);
            }

            return matrix;
        }

        /// <summary>
        /// Maps the source rectangle onto the target rectangle.
        /// </summary>
        public static Matrix CreateScaleTranslateMatrix(Rect source, Rect target)
        {
            double scaleX = source.Width == 0 ? 1 : target.Width / source.Width;
            double scaleY = source.Height == 0 ? 1 : target.Height / source.Height;
            var matrix = Matrix.CreateTranslation(-source.X, -source.Y);
            matrix *= Matrix.CreateScaling(scaleX, scaleY);
            matrix *= Matrix.CreateTranslation(target.X, target.Y);
            return matrix;
        }

        /// <summary>
        /// The box the text keeps off: what is drawn, widened by the distance from the text.
        /// </summary>
        protected Rect WrapBounds
        {
            get
            {
                var bounds = RenderBounds;
                var distance = Drawing.Location?.DistanceFromText ?? External.Rendering.DocumentObjectModel.Padding.None;
                return new Rect(bounds.X - distance.Left, bounds.Y - distance.Top,
                    Math.Max(0, bounds.Width + distance.Left + distance.Right), Math.Max(0, bounds.Height + distance.Top + distance.Bottom));
            }
        }

        private bool OverlapsVertically(Rect rect, Rect wrap)
            => rect.Top < wrap.Bottom && rect.Bottom > wrap.Top;

        /// <summary>
        /// The widest part of the line's rectangle that the drawing leaves free: the part before it
        /// or the part after it. A drawing with top and bottom wrapping leaves nothing beside it.
        /// </summary>
        public Rect GetMaxRect(ref Rect sourceRect, double actualSourceWidth, IFloatingDrawingsContainer floatingDrawingsContainer)
        {
            var wrap = WrapBounds;
            if (!AffectsLayout || !OverlapsVertically(sourceRect, wrap) || wrap.Right <= sourceRect.Left || wrap.Left >= sourceRect.Left + actualSourceWidth)
                return sourceRect;

            if (WrapStyle == External.Rendering.DocumentObjectModel.Shapes.WrapStyle.TopBottom)
                return new Rect(sourceRect.X, sourceRect.Y, 0, sourceRect.Height);

            double before = Math.Max(0, wrap.Left - sourceRect.Left);
            double after = Math.Max(0, sourceRect.Left + actualSourceWidth - wrap.Right);
            return before >= after
                ? new Rect(sourceRect.X, sourceRect.Y, before, sourceRect.Height)
                : new Rect(wrap.Right, sourceRect.Y, after, sourceRect.Height);
        }

        /// <summary>
        /// Whether content of the given rectangle stands clear of the drawing. If not, newX is where
        /// it fits after the drawing on the same line, or newLine asks for a line below.
        /// </summary>
        public bool DoesFit(ref Rect contentRect, double width, IFloatingDrawingsContainer floatingDrawingsContainer, out double? newX, out bool newLine)
        {
            newX = null;
            newLine = false;
            var wrap = WrapBounds;
            if (!AffectsLayout || !OverlapsVertically(contentRect, wrap) || wrap.Right <= contentRect.Left || wrap.Left >= contentRect.Left + width)
                return true;

            double columnRight = floatingDrawingsContainer.CurrentTextColumnLeft + floatingDrawingsContainer.CurrentTextColumnWidth;
            if (WrapStyle != External.Rendering.DocumentObjectModel.Shapes.WrapStyle.TopBottom && wrap.Right + width <= columnRight)
                newX = wrap.Right;
            else
                newLine = true;
            return false;
        }

        /// <summary>
        /// Same as DoesFit for lines laid out from the right: newX is where the content, put
        /// before (to the left of) the drawing, ends on the right.
        /// </summary>
        public bool DoesFitInRtl(ref Rect contentRect, double width, IFloatingDrawingsContainer floatingDrawingsContainer, out double? newX, out bool newLine)
        {
            newX = null;
            newLine = false;
            var wrap = WrapBounds;
            if (!AffectsLayout || !OverlapsVertically(contentRect, wrap) || wrap.Right <= contentRect.Left || wrap.Left >= contentRect.Left + width)
                return true;

            double columnLeft = floatingDrawingsContainer.CurrentTextColumnLeft;
            if (WrapStyle != External.Rendering.DocumentObjectModel.Shapes.WrapStyle.TopBottom && wrap.Left - width >= columnLeft)
                newX = wrap.Left;
            else
                newLine = true;
            return false;
        }

        /// <summary>
        /// Drawings are drawn in the order of their stacking height, lowest first.
        /// </summary>
        public int CompareTo(FormattedDrawingObject other)
        {
            if (other == null)
                return 1;
            return GetStackingHeight().CompareTo(other.GetStackingHeight());
        }

        private int GetStackingHeight()
            => Drawing.Location == null ? 0 : Drawing.Location.RelativeHeight ?? Drawing.Location.RelativeImplicitHeight;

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
