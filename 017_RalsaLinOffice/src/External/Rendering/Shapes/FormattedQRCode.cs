/*
 * Formats and draws a barcode object as a QR code. The constructor encodes the data once, using
 * the mapped error correction level, and sets the module size and colors. Formatting sizes Bounds
 * to the full code including the quiet zone, and rendering draws at the render bounds' top-left
 * corner.
 */
using External.BarCodes.QR;
using External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin.Office.Drawing;
using System.Collections.Generic;

namespace External.Rendering.Shapes
{
    internal class FormattedQRCode : FormattedDrawingObject<Barcode>
    {
        private readonly QRCode qrCode;

        /// <summary>
        /// Uses a plain rectangle geometry provider created with an empty parameter set.
        /// </summary>
        public FormattedQRCode(Barcode drawingObject) :
                    base(drawingObject, new DocumentObjectModel.Shapes.GeometryProviders.GeometryProvider(new DocumentObjectModel.Shapes.GeometryProviders.RectangleGeometryCalculator(new Dictionary<string, double>())))
        {
            QRCodeGenerator qrGenerator = new QRCodeGenerator();
            QRCodeData qrCodeData = qrGenerator.CreateQrCode(drawingObject.Data, ConvertLevel(drawingObject.QrErrorCorrectionLevel), false, false, QRCodeGenerator.EciMode.Default, -1);
            qrCode = new QRCode(qrCodeData);
            qrCode.QuiteZoneModuleCount = 4;
            // Scaling is a percentage: 100 gives a module size of 2.85 and 50 gives 1.425.
            qrCode.ModuleSize = 2.85d * drawingObject.Scaling / 100;
            qrCode.BackgroundColor = drawingObject.BackgroundColor;
            qrCode.ForegroundColor = drawingObject.ForegroundColor;
        }

        private static ECCLevel ConvertLevel(int errorCorrectionLevel)
        {
            // 0 maps to L, 1 to M, 2 to H and 3 to Q; any other value falls back to Q.
            switch (errorCorrectionLevel)
            {
                case 0: return ECCLevel.L;
                case 1: return ECCLevel.M;
                case 2: return ECCLevel.H;
                case 3: return ECCLevel.Q;
                default: return ECCLevel.Q;
            }
        }

        protected override void FormatDrawing(DocumentRenderer documentRenderer, FieldInfos fieldInfos, RenderInfo prevRenderInfo, Rect area, bool isMinMaxMode)
        {
            Size qrCodeSize = qrCode.CalculateFullSize();
            Bounds = new Rect(new Point(0, 0), qrCodeSize);
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            qrCode.Draw(drawingContext, RenderBounds.TopLeft);
        }
    }
}
