using QRCodeData = QRCoder.QRCodeData;
using RalsaLin.Drawing;
using System;

namespace External.BarCodes.QR
{
    /// <summary>
    /// Draws a square QR module grid, surrounded by a quiet zone, as filled rectangles.
    /// </summary>
    internal class QRCode : AbstractQRCode, IDisposable
    {
        /// <summary>
        /// Size and moduleSize are exclusive: setting one to a value clears the other, while
        /// setting null leaves the other untouched.
        /// </summary>
        private Double? size;
        private Double? moduleSize;

        /// <summary>
        /// Total image size including quite zone.
        /// Setting Size to a value will set ModuteSize to null and vice versa.
        /// </summary>
        public Double? Size
        {
            get { return this.size; }
            set
            {
                if (value != null)
                {
                    this.moduleSize = null;
                }
                this.size = value;
            }
        }


        /// <summary>
        /// Size of single module.
        /// Setting ModuleSize to a value will set Size to null and vice versa.
        /// </summary>
        public Double? ModuleSize
        {
            get { return this.moduleSize; }
            set
            {
                if (value != null)
                {
                    this.size = null;
                }
                this.moduleSize = value;
            }
        }

        /// <summary>
        /// The quiet zone width, in modules, on each side.
        /// </summary>
        public Int32 QuiteZoneModuleCount { get; set; } = 4;

        public Color ForegroundColor { get; set; } = new Color(255, 0, 0, 0);
        public Color BackgroundColor { get; set; } = new Color(255, 255, 255, 255);

        public QRCode(QRCodeData data)
            : base(data)
        {
        }

        /// <summary>
        /// Calculates the total size of the image (including quite zone) based on <c>Size</c> or <c>ModuleSize</c>
        /// </summary>
        public Size CalculateFullSize()
        {
            double moduleSize = CalculateModuleSize();

            // 21 modules with a quiet zone of 4 span 29 modules, so at module size 2 the image is
            // 58 square.
            double fullSizeModules = QrCodeData.ModuleMatrix.Count + this.QuiteZoneModuleCount * 2;
            return new Size(
                moduleSize * fullSizeModules,
                moduleSize * fullSizeModules);
        }

        /// <summary>
        /// Calculates moduleSize (size of a single module in final image in pixels)
        /// based on <c>Size</c> or <c>ModuleSize</c>
        /// </summary>
        private double CalculateModuleSize()
        {
            // Throws when neither size is set. The value itself is not used further.
            double moduleSize =
                this.Size ??
                this.ModuleSize ?? throw new BarcodeException("Either total size or module size needs to be specified");

            // ModuleSize wins. Otherwise the total size is shared across the modules plus both
            // quiet zones, so 290 / 29 gives 10.
            return this.ModuleSize ?? (this.Size.Value / (this.QrCodeData.ModuleMatrix.Count + this.QuiteZoneModuleCount * 2));
        }

        public void Draw(DrawingContext drawingContext, Point topLeftCorner)
        {
            int moduleCount = QrCodeData.ModuleMatrix.Count;
            double moduleSize = CalculateModuleSize();
            // The background also fills the quiet zone.
            drawingContext.DrawRectangle(BackgroundColor, Pen.Empty, new Rect(topLeftCorner, CalculateFullSize()));

            var moduleTopLeftCorner = new Point(topLeftCorner.X + this.QuiteZoneModuleCount * moduleSize, topLeftCorner.Y + this.QuiteZoneModuleCount * moduleSize);

            for (int x = 0; x < moduleCount; x++)
            {
                for (int y = 0; y < moduleCount; y++)
                {
                    // The first index is the column and the second the row. Only set modules are
                    // painted.
                    if (QrCodeData.ModuleMatrix[x][y])
                        drawingContext.DrawRectangle(ForegroundColor, Pen.Empty, new Rect(moduleTopLeftCorner.X + x * moduleSize, moduleTopLeftCorner.Y + y * moduleSize, moduleSize, moduleSize));
                }
            }
        }
    }
}
