/*
 * Holds QRCoder matrix data for QR code types and releases it in Dispose.
 */
using QRCodeData = QRCoder.QRCodeData;
namespace External.BarCodes.QR
{
    internal abstract class AbstractQRCode
    {
        protected QRCodeData QrCodeData { get; set; }

        protected AbstractQRCode(QRCodeData data)
        {
            QrCodeData = data;
        }

        public void Dispose()
        {
            QrCodeData?.Dispose();
            // Clearing the reference makes a second Dispose call do nothing.
            QrCodeData = null;
        }
    }
}
