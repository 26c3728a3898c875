using System;
using System.IO;
using System.Windows.Forms;
using System.Drawing;

namespace QRCoder
{
    /// <summary>
    /// Class that's able to draw a base64 encoded PNG QR code.
    /// This is a 100% C# implementation and has no other library dependencies.
    /// </summary>
    /// <remarks>
    /// Using PNG and the HTML &lt;img&gt; tag gives even in old browsers (Tested with IE8) good results.
    /// </remarks>
    public class Base64QRCode : AbstractQRCode, IDisposable
    {
        /// <summary>
        /// Set only by the data constructor and SetQRCodeData; after the parameterless constructor
        /// it stays null until SetQRCodeData is called.
        /// </summary>
        private QRCode qr;

        /// <summary>
        /// Constructor without params to be used in COM Objects connections
        /// </summary>
        public Base64QRCode() : base() { }

        /// <summary>
        /// Constructor that takes a QRCodeData object.
        /// </summary>
        /// <param name="data">A QRCodeData object containing the QR code data.</param>
        public Base64QRCode(QRCodeData data) : base(data)
        {
            qr = new QRCode(data);
        }

        /// <summary>
        /// Quick overload to set qrCodeDate afterwards
        /// </summary>
        /// <param name="data"></param>
        public override void SetQRCodeData(QRCodeData data)
        {
            base.SetQRCodeData(data);
            // Rebuilt after the base call, because the base disposes the previous data that the
            // old renderer still holds.
            qr = new QRCode(data);
        }

        /// <summary>
        /// Gets a base64 encoded PNG in &lt;img&gt; HTML tag syntax.
        /// </summary>
        /// <param name="pixelsPerModule">Pixels per module.</param>
        /// <returns>base64 encoded PNG with img HTML tag.</returns>
        public string GetGraphic(int pixelsPerModule)
        {
            // The cast assumes the renderer returns a Bitmap; any other Image type throws
            // InvalidCastException.
            Bitmap bmp = (Bitmap)qr.GetGraphic(pixelsPerModule);
            string b64 = BitmapToBase64(bmp, ImageType.Png);
            // Width and height are read from the rendered bitmap, so the tag matches the encoded
            // image; the subtype reads "Png", as in "data:image/Png;base64,...".
            return "<img width=\"" + bmp.Width + "\" height=\"" + bmp.Height + "\" src=\"data:image/" + ImageType.Png.ToString() + ";base64," + b64 + "\"/>";
        }

        /// <summary>
        /// Gets an HTML &lt;img&gt; tag with an base64 image condaining a PNG QR code.
        /// </summary>
        /// <param name="pixelsPerModule">Pixels per module</param>
        /// <param name="darkColorHtmlHex">Color in HTML hex syntax.</param>
        /// <param name="lightColorHtmlHex">Color in HTML hex syntax.</param>
        /// <param name="drawQuietZones">If set to true, a four module border is drawn.</param>
        /// <param name="imgType">Image format of the encoded picture.</param>
        /// <returns>base64 encoded image with img HTML tag.</returns>
        public string GetGraphic(int pixelsPerModule, string darkColorHtmlHex, string lightColorHtmlHex, bool drawQuietZones = true, ImageType imgType = ImageType.Png)
        {
            Bitmap bmp = (Bitmap)qr.GetGraphic(pixelsPerModule, darkColorHtmlHex, lightColorHtmlHex, drawQuietZones);
            string b64 = BitmapToBase64(bmp, imgType);
            return "<img width=\"" + bmp.Width + "\" height=\"" + bmp.Height + "\" src=\"data:image/" + imgType.ToString() + ";base64," + b64 + "\"/>";
        }

        /// <summary>
        /// Gets an HTML &lt;img&gt; tag with an base64 image condaining a PNG QR code.
        /// </summary>
        /// <param name="pixelsPerModule">Pixels per module</param>
        /// <param name="darkColor">Color for dark modules (use System.Drawing.Color)</param>
        /// <param name="lightColor">Color for light modules (use System.Drawing.Color)</param>
        /// <param name="drawQuietZones">If set to true, a four module border is drawn.</param>
        /// <param name="imgType">Image format of the encoded picture.</param>
        /// <returns>base64 encoded image with img HTML tag.</returns>
        public string GetGraphic(int pixelsPerModule, Color darkColor, Color lightColor, bool drawQuietZones = true, ImageType imgType = ImageType.Png)
        {
            Bitmap bmp = (Bitmap)qr.GetGraphic(pixelsPerModule, darkColor, lightColor, drawQuietZones);
            string b64 = BitmapToBase64(bmp, imgType);
            return "<img width=\"" + bmp.Width + "\" height=\"" + bmp.Height + "\" src=\"data:image/" + imgType.ToString() + ";base64," + b64 + "\"/>";
        }

        /// <summary>
        /// Gets an HTML &lt;img&gt; tag with an base64 image containing a PNG QR code with icon
        /// </summary>
        /// <param name="pixelsPerModule">Pixels per module</param>
        /// <param name="darkColor">Color for dark modules (use System.Drawing.Color)</param>
        /// <param name="lightColor">Color for light modules (use System.Drawing.Color)</param>
        /// <param name="icon">Icon to draw in the middle of the QR code (use System.Drawing.Bitmap instance)</param>
        /// <param name="iconSizePercent">Size of the icon, in percent (1-99)</param>
        /// <param name="iconBorderWidth">Size of the icon border in pixel</param>
        /// <param name="drawQuietZones">If set to true, a four module border is drawn.</param>
        /// <param name="imgType">Image format of the encoded picture.</param>
        /// <returns>base64 encoded image with img HTML tag.</returns>
        public string GetGraphic(int pixelsPerModule, Color darkColor, Color lightColor, Bitmap icon, int iconSizePercent = 15, int iconBorderWidth = 6, bool drawQuietZones = true, ImageType imgType = ImageType.Png)
        {
            Bitmap bmp = (Bitmap)qr.GetGraphic(pixelsPerModule, darkColor, lightColor, icon, iconSizePercent, iconBorderWidth, drawQuietZones);
            string b64 = BitmapToBase64(bmp, imgType);
            return "<img width=\"" + bmp.Width + "\" height=\"" + bmp.Height + "\" src=\"data:image/" + imgType.ToString() + ";base64," + b64 + "\"/>";
        }

        #region "Statische Methoden"
        /// <summary>
        /// Base64 output is a third larger than the image: a 300-byte PNG becomes a 400-character
        /// string.
        /// </summary>
        private string BitmapToBase64(Bitmap bmp, ImageType imgType)
        {
            byte[] imageByte;
            using (MemoryStream ms = new MemoryStream())
            {
                // A value outside these three cases writes nothing, giving an empty string.
                switch (imgType)
                {
                    case ImageType.Gif:
                        bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Gif);
                        break;
                    // JPEG compression is lossy and can soften module edges.
                    case ImageType.Jpeg:
                        bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg);
                        break;
                    case ImageType.Png:
                        bmp.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
                        break;
                }
                // ToArray copies the whole buffer regardless of Position, so no rewind is needed
                // after Save.
                imageByte = ms.ToArray();
            }
            return System.Convert.ToBase64String(imageByte);
        }
        #endregion

        /// <summary>
        /// Member names are written into the data URI as the MIME subtype, so renaming one changes
        /// every emitted tag.
        /// </summary>
        public enum ImageType
        {
            Gif = 0,
            Jpeg,
            Png,
        }
    }
}
