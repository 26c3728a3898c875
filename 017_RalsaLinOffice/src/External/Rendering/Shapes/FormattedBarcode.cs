/*
 * Wraps a document barcode as a formatted drawing that is laid out and painted by the
 * one-dimensional barcode library. The constructor converts the barcode type and copies the
 * colours, height, label and start/stop settings into a library barcode. It also derives padding
 * from the drawing height. FormatDrawing measures that barcode and sets the bounds at the origin,
 * and RenderDrawing paints it at the top-left of the render bounds. The label font size is one
 * sixth of the drawing height, and it also drives the extra bottom padding used when no label is
 * shown.
 */
using System;
using System.Collections.Generic;
using External.BarCodes.OneDimensional;
using External.Logging;
using External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin.Office;
using RalsaLin.Office.Drawing;
using ddl = RalsaLin.Office.Drawing.Internal;
using Barcode = External.Rendering.DocumentObjectModel.Shapes.Barcode;
using Type = External.BarCodes.OneDimensional.Type;

namespace External.Rendering.Shapes
{
    class FormattedBarcode : FormattedDrawingObject<Barcode>
    {
        private External.BarCodes.OneDimensional.Barcode drawingBarcode;
        /// <summary>
        /// A 60-point drawing gives a font size of 10.
        /// </summary>
        private double FontSize => Drawing.Height / 6.0; // Defined in section 7.2.

        public FormattedBarcode(Barcode drawingObject) : base(drawingObject, new External.Rendering.DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new DocumentObjectModel.Shapes.GeometryProviders.RectangleGeometryCalculator(new Dictionary<string, double>())))
        {
            // ConvertType throws NotSupportedException for QR and ArgumentException for unknown
            // values, so constructing with such a type fails before any other setup.
            this.drawingBarcode = new External.BarCodes.OneDimensional.Barcode(Drawing.Data, ConvertType(Drawing.BarcodeType));
            this.drawingBarcode.Height = Drawing.Height;
            this.drawingBarcode.BackgroundColor = Drawing.BackgroundColor;
            this.drawingBarcode.ForegroundColor =  Drawing.ForegroundColor;
            this.drawingBarcode.IncludeLabel = Drawing.DisplayText;
            this.drawingBarcode.AddStartStopCharacters = Drawing.AddStartStopCharacters;

            double x = 0.042, y = 0.137; // (Section 7.2).
            double paddingBottom = this.GetAdditionalBottomPadding();
            // Every padding value scales with the height, and only the fourth also adds the extra
            // bottom padding. With height 60, the first and third are 8.22 and the second is 2.52.
            // The fourth is 2.52 + 10 for Code128 without a label, or 2.52 + 5 for EAN13.
            this.drawingBarcode.Padding = new Thickness(y * Drawing.Height, x * Drawing.Height, y * Drawing.Height, x * Drawing.Height + paddingBottom);
        }

        /// <summary>
        /// Gets the additional bottom padding required to circumvent the GDI+ geometries bug. <see cref="https://bytescout.zendesk.com/hc/en-us/articles/360003189200-Returned-Barcode-Image-is-Wider-than-Specified-Width-When-Using-Print-Method-Bug-"/>
        /// </summary>
        private double GetAdditionalBottomPadding()
        {
            if (this.Drawing.DisplayText)
            {
                return 0;
            }

            // The extra padding is half the font size for these symbologies and the full font size
            // for every other type; it is zero whenever the label is displayed.
            switch (this.Drawing.BarcodeType)
            {
                case BarcodeType.EAN8:
                case BarcodeType.EAN13:
                case BarcodeType.Codabar:
                case BarcodeType.UPCA:
                case BarcodeType.UPCE:
                    return this.FontSize / 2;
                default:
                    return this.FontSize;
            }
        }

        /// <summary>
        /// Convert the document barcode type to the library barcode type.
        /// </summary>
        private static Type ConvertType(External.Rendering.DocumentObjectModel.Shapes.BarcodeType barcodeType) =>
            barcodeType switch
            {
                BarcodeType.Code128 => Type.CODE128,
                BarcodeType.Code39 => Type.CODE39,
                BarcodeType.EAN8 => Type.EAN8,
                BarcodeType.EAN13 => Type.EAN13,
                BarcodeType.JAN8 => Type.JAN8,
                BarcodeType.JAN13 => Type.JAN13,
                BarcodeType.UPCA => Type.UPCA,
                BarcodeType.UPCE => Type.UPCE,
                BarcodeType.Codabar => Type.Codabar,
                BarcodeType.ITF14 => Type.ITF14,
                BarcodeType.QR => throw new NotSupportedException(),
                _ => throw new ArgumentException("Invalid barcode type: " + barcodeType.ToString())
            };

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            // The full size is measured before the label font is assigned in this call.
            var barcodeRenderSize = this.drawingBarcode.CalculateFullSize();

            if (this.Drawing.DisplayText)
            {
                this.drawingBarcode.LabelFont = new Win32Font("Calibri", Win32FontStyle.Regular, this.FontSize, 0, false, documentRenderer.TypefaceCache);
            }

            // Bounds always start at (0,0); placement comes later through RenderBounds, which
            // RenderDrawing uses as the drawing origin.
            this.Bounds = new Rect(new Point(), barcodeRenderSize);
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
            => this.drawingBarcode.Draw(drawingContext, this.RenderBounds.TopLeft, documentRenderer);
    }
}
