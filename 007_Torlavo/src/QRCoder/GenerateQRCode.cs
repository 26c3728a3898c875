using System.Drawing;
using System.Windows.Forms;

namespace QRCoder
{
    /// <summary>
    /// Renders a qr code as a winform bitmap
    /// </summary>
    /// <remarks>
    /// A simple bitmap Render
    /// </remarks>
    public class GenerateQRCode
    {
        /// <summary>
        /// Render a bitmap of a QR code
        /// </summary>
        public Bitmap RenderQrCode(string text_a_encoder)
        {
            QRCodeGenerator qrGenerator = new QRCodeGenerator();
            // Level Q keeps the code readable when part of it is damaged, at the cost of a larger
            // matrix for the same text.
            QRCodeData qrCodeData = qrGenerator.CreateQrCode(text_a_encoder, QRCodeGenerator.ECCLevel.Q/*Error correction level ~25%*/);
            // Get the BitMap object from teh  QRCodeData object
            return new QRCode(qrCodeData).GetGraphic(20);
        }

        private Bitmap GetIconBitmap()
        {
            return null;
        }
    }
}
