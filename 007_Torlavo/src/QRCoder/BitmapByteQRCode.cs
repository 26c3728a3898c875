using System;
using System.Collections.Generic;
using System.Drawing;

namespace QRCoder
{
    /// <summary>
    /// Draws a basic QR code to an byte array.
    /// </summary>
    public class BitmapByteQRCode : AbstractQRCode, IDisposable
    {
        /// <summary>
        /// Constructor without params to be used in COM Objects connections
        /// </summary>
        public BitmapByteQRCode() : base() { }

        /// <summary>
        /// Constructor that takes a QRCodeData object.
        /// </summary>
        /// <param name="data">A QRCodeData object containing the QR code data.</param>
        public BitmapByteQRCode(QRCodeData data) : base(data) { }

        /// <summary>
        /// Draws a basic QR code to an RGB image.
        /// </summary>
        /// <param name="pixelsPerModule">Pixels per module.</param>
        /// <returns>Image as RGB byte array.</returns>
        public byte[] GetGraphic(int pixelsPerModule)
        {
            // Defaults to black modules on white.
            return this.GetGraphic(pixelsPerModule, "#000000", "#ffffff");
        }

        /// <summary>
        /// Draws a basic QR code to an RGB image.
        /// </summary>
        /// <remarks>
        /// Colors must be given in HTML hex notation.
        /// </remarks>
        /// <param name="pixelsPerModule">Pixels per module.</param>
        /// <param name="darkColorHtmlHex">Color for dark modules in HTML hex notation.</param>
        /// <param name="lightColorHtmlHex">Color for light modules in HTML hex notation.</param>
        /// <returns>Image as RGB byte array.</returns>
        public byte[] GetGraphic(int pixelsPerModule, string darkColorHtmlHex, string lightColorHtmlHex)
        {
            return this.GetGraphic(pixelsPerModule, HexColorToByteArray(darkColorHtmlHex), HexColorToByteArray(lightColorHtmlHex));
        }

        /// <summary>
        /// Draws a basic QR code to an RGB image.
        /// </summary>
        /// <remarks>
        /// Colors must be given as 3 byte array containing RGB.
        /// </remarks>
        /// <param name="pixelsPerModule">Pixels per module.</param>
        /// <param name="darkColorRgb">Color for dark modules as RGB byte array.</param>
        /// <param name="lightColorRgb">Color for light modules as RGB byte array.</param>
        /// <returns>Image as RGB byte array.</returns>
        public byte[] GetGraphic(int pixelsPerModule, byte[] darkColorRgb, byte[] lightColorRgb)
        {
            // Output starts with an 8-byte header, height then width, each as 4 big-endian bytes.
            List<byte> binaryBitmap = new List<byte>();
            // One module of border on each side: 21 modules at 4 pixels give 21*4 + 2*4 = 92.
            int height = QrCodeData.ModuleMatrix.Count * pixelsPerModule + 2 * pixelsPerModule;
            int width = height;
            // The light colour is reused as the pattern written for the border.
            byte[] pattern = lightColorRgb;
            binaryBitmap.AddRange(IntTo4Byte(height));
            binaryBitmap.AddRange(IntTo4Byte(width));
            // Each row emits ppm border pixels, then ppm pixels per module, then ppm border pixels,
            // each pixel a 3-byte colour; every module row is repeated ppm times, and ppm border
            // rows come before and after.
            for (int i = 0; i < pixelsPerModule * width; i++)
                binaryBitmap.AddRange(pattern);
            for (int x = QrCodeData.ModuleMatrix.Count - 1; x >= 0; x--)
            {
                for (int row = 0; row < pixelsPerModule; row++)
                {
                    for (int rep = 0; rep < pixelsPerModule; rep++)
                    {
                        binaryBitmap.AddRange(pattern);
                    }
                    for (int y = QrCodeData.ModuleMatrix.Count - 1; y >= 0; y--)
                    {
                        byte[] col = (QrCodeData.ModuleMatrix[y][x] ? darkColorRgb : lightColorRgb);
                        for (int rep = 0; rep < pixelsPerModule; rep++)
                        {
                            binaryBitmap.AddRange(col);
                        }
                    }
                    for (int rep = 0; rep < pixelsPerModule; rep++)
                    {
                        binaryBitmap.AddRange(pattern);
                    }
                }
            }
            for (int i = 0; i < pixelsPerModule * width; i++)
                binaryBitmap.AddRange(pattern);
            return binaryBitmap.ToArray();
        }

        #region "Statische Methoden"
        private byte[] HexColorToByteArray(string colorString)
        {
            if (colorString == null)
                throw new ArgumentNullException();
            // Only the full "#RRGGBB" form is accepted; "#fff" fails here, and non-hex digits make
            // Convert.ToByte throw FormatException.
            if (colorString.Length != 7)
                throw new ArgumentException();
            if (!colorString.StartsWith("#"))
                throw new ArgumentException();
            byte[] data = new byte[3];
            for (int i = 0; i < 3; i++)
            {
                // Characters 1-2, 3-4 and 5-6 become R, G and B: "#ff8000" gives {255, 128, 0}.
                string byteData = (colorString[i * 2 + 1].ToString() + colorString[i * 2 + 2].ToString());
                data[i] = System.Convert.ToByte(byteData, 16);
            }
            return data;
        }

        private byte[] IntTo4Byte(int inp)
        {
            byte[] bytes = System.BitConverter.GetBytes(inp);
            // Reversing on little-endian hosts makes the result big-endian everywhere: 92 becomes
            // 00 00 00 5C.
            if (System.BitConverter.IsLittleEndian)
            {
                Array.Reverse(bytes);
            }
            return bytes;
        }
        #endregion
    }
}
