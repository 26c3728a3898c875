/*
 * Renders a Barcode document object through the one-dimensional barcode drawer from
 * External.BarCodes. The constructor copies the data, mapped type, height, colours, label flag and
 * start/stop setting onto the drawer, and sets padding in proportion to the height. FormatDrawing
 * measures the drawer's full size and sets Bounds at the origin, and RenderDrawing draws at the
 * top-left of RenderBounds.
 */
using System.Collections.Generic;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Shapes.GeometryProviders;
using RalsaLin.Drawing;
using External.Rendering;
using BarCodes = External.BarCodes.OneDimensional;

namespace External.Rendering.Shapes
{
    internal class FormattedBarcode : FormattedDrawingObject<Barcode>
    {
        /// <summary>
        /// Drawer built once in the constructor and reused by every format and render pass.
        /// </summary>
        private BarCodes::Barcode drawingBarcode;

        /// <summary>
        /// The label font size is one sixth of the barcode height, so a height of 60 gives 10.
        /// </summary>
        private double FontSize
        {
            get { return Drawing.Height / 6; }
        }

        public FormattedBarcode(Barcode drawingObject)
            : base(drawingObject, new GeometryProvider(new RectangleGeometryCalculator(new Dictionary<string, double>())))
        {
            drawingBarcode = new BarCodes::Barcode(Drawing.Data, ConvertType(Drawing.BarcodeType));
            drawingBarcode.Height = Drawing.Height;
            drawingBarcode.BackgroundColor = Drawing.BackgroundColor;
            drawingBarcode.ForegroundColor = Drawing.ForegroundColor;
            drawingBarcode.IncludeLabel = Drawing.DisplayText;
            drawingBarcode.AddStartStopCharacters = Drawing.AddStartStopCharacters;

            // Padding scales with the height. Example: height 100 gives 13.7 on the left and
            // right, and 4.2 on the top and bottom, plus any extra bottom padding.
            double xPaddingMultiplier = 0.137,
                yPaddingMultiplier = 0.042;
            var additionalBottomPadding = GetAdditionalBottomPadding();
            drawingBarcode.Padding = new Thickness(xPaddingMultiplier * Drawing.Height, yPaddingMultiplier * Drawing.Height,
                                               xPaddingMultiplier * Drawing.Height, yPaddingMultiplier * Drawing.Height + additionalBottomPadding);
        }

        /// <summary>
        /// When the label is shown, no extra bottom space is added. When it is hidden, the listed
        /// types get half the font size and all others get the full font size. Example: height 60
        /// without a label gives 5 for Code128 and 10 for EAN13.
        /// </summary>
        private double GetAdditionalBottomPadding()
        {
            if (Drawing.DisplayText)
                return 0;

            switch (Drawing.BarcodeType)
            {
                case BarcodeType.Code128:
                case BarcodeType.Code39:
                case BarcodeType.Codabar:
                case BarcodeType.ITF14:
                case BarcodeType.QR:
                    return FontSize / 2;
                default:
                    return FontSize;
            }
        }

        /// <summary>
        /// Maps the document's barcode type to the drawer's type. QR throws NotSupportedException
        /// and unlisted values throw ArgumentException, so the constructor fails for those types.
        /// </summary>
        private static BarCodes::Type ConvertType(BarcodeType barcodeType)
        {
            switch (barcodeType)
            {
                case BarcodeType.Code128:
                    return BarCodes::Type.CODE128;
                case BarcodeType.Code39:
                    return BarCodes::Type.CODE39;
                case BarcodeType.EAN8:
                    return BarCodes::Type.EAN8;
                case BarcodeType.EAN13:
                    return BarCodes::Type.EAN13;
                case BarcodeType.JAN8:
                    return BarCodes::Type.JAN8;
                case BarcodeType.JAN13:
                    return BarCodes::Type.JAN13;
                case BarcodeType.UPCA:
                    return BarCodes::Type.UPCA;
                case BarcodeType.UPCE:
                    return BarCodes::Type.UPCE;
                case BarcodeType.Codabar:
                    return BarCodes::Type.Codabar;
                case BarcodeType.ITF14:
                    return BarCodes::Type.ITF14;
                case BarcodeType.QR:
                    throw new System.NotSupportedException();
                default:
                    throw new System.ArgumentException("Invalid barcode type: " + barcodeType);
            }
        }

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            // Measures the whole barcode including padding; only the size is used, and placement
            // is left to RenderBounds.
            Size size = drawingBarcode.CalculateFullSize();

            // A new label font is built on each format pass when the text is shown, using the
            // renderer's typeface cache.
            if (Drawing.DisplayText)
                drawingBarcode.LabelFont = new Win32Font("Calibri", Win32FontStyle.Regular, FontSize, 0, false, documentRenderer.TypefaceCache);

            Bounds = new Rect(new Point(0, 0), size);
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            drawingBarcode.Draw(drawingContext, RenderBounds.TopLeft, documentRenderer);
        }
    }
}
