/*
 * Builds a QR code from the barcode's data when constructed, converting the barcode's integer
 * error correction setting and taking the module size and colors from the barcode. Formatting sets
 * the bounds to the code's full size at the origin, and rendering draws the code at the top-left
 * of the render bounds. The geometry provider is a rectangle calculator with an empty parameter
 * dictionary.
 */
using External.BarCodes.QR;
using QRCodeGenerator = QRCoder.QRCodeGenerator;
using QRCodeData = QRCoder.QRCodeData;
using RalsaLin.Drawing;
using External.Rendering.DocumentObjectModel.Shapes;
using External.Rendering.DocumentObjectModel.Shapes.GeometryProviders;
using External.Rendering;

namespace External.Rendering.Shapes
{
    internal class FormattedQRCode : FormattedDrawingObject<Barcode>
    {
        private readonly QRCode qrCode;

        public FormattedQRCode(Barcode drawingObject)
            : base(drawingObject, new GeometryProvider(new RectangleGeometryCalculator(new System.Collections.Generic.Dictionary<string, double>())))
        {
            QRCodeGenerator qrGenerator = new QRCodeGenerator();
            // The converted level is cast to QRCoder's ECCLevel, and such a cast goes by the
            // enum's numeric value.
            QRCodeData qrCodeData = qrGenerator.CreateQrCode(drawingObject.Data, (QRCodeGenerator.ECCLevel)ConvertLevel(drawingObject.QrErrorCorrectionLevel), false, false, QRCodeGenerator.EciMode.Default, -1);
            this.qrCode = new QRCode(qrCodeData);
            this.qrCode.QuiteZoneModuleCount = 4;
            // Module size scales linearly with Scaling: a Scaling of 100 gives 2.85 and a Scaling
            // of 50 gives 1.425.
            this.qrCode.ModuleSize = (2.85d * drawingObject.Scaling) / 100;
            this.qrCode.BackgroundColor = drawingObject.BackgroundColor;
            this.qrCode.ForegroundColor = drawingObject.ForegroundColor;
        }

        /// <summary>
        /// Values 0 to 3 have explicit cases; anything else, including negative values, falls back
        /// to Q.
        /// </summary>
        private static ECCLevel ConvertLevel(int errorCorrectionLevel)
        {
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
            // Bounds always start at (0,0); placement comes from RenderBounds when drawing.
            Size fullSize = qrCode.CalculateFullSize();
            Bounds = new Rect(new Point(0,0), fullSize);
        }

        protected override void RenderDrawing(DrawingContext drawingContext, DocumentRenderer documentRenderer, FieldInfos fieldInfos)
        {
            qrCode.Draw(drawingContext, RenderBounds.TopLeft);
        }
    }
}
