namespace External.Rendering.Extensions
{
  using External.Rendering;
  using System;
  using System.IO;
  using System.IO.Packaging;
  using System.Printing;
  using System.Windows;
  using System.Windows.Documents;
  using System.Windows.Media;
  using System.Windows.Media.Imaging;
  using System.Windows.Xps;
  using System.Windows.Xps.Packaging;

  internal abstract class Writer
  {
    public void SaveToPdf(Stream stream, string userPassword = null, string ownerPassword = null, External.Pdf.Security.PdfUserAccessPermission permissions = External.Pdf.Security.PdfUserAccessPermission.PermitAll, External.Pdf.DigitalSignatures.PdfDigitalSignatureSettings signatureSettings = null)
    {
      External.Pdf.PdfDocument pdfDocument = this.CreatePdfDocument(signatureSettings);
      // Encryption is applied only if a password is given or permissions are restricted. Otherwise
      // the PDF is saved unencrypted.
      if (!string.IsNullOrEmpty(userPassword) || !string.IsNullOrEmpty(ownerPassword) || permissions != External.Pdf.Security.PdfUserAccessPermission.PermitAll)
        SetPdfSecuritySettings(pdfDocument, userPassword, ownerPassword, permissions);
      pdfDocument.Save(stream);
    }

    /// <summary>
    /// Writes the XPS document to the specified stream.
    /// </summary>
    /// <param name="stream">The stream.</param>
    /// <exception cref="ArgumentNullException">The stream specified for the save operation is null.</exception>
    public void SaveToXps(Stream stream)
    {
      Paginator documentPaginator = CreatePaginator(false);
      using (Package package = Package.Open(stream, FileMode.Create))
      using (XpsDocument xpsDocument = new XpsDocument(package))
      {
        // FileMode.Create starts a new package in the stream, replacing earlier package content.
        XpsDocumentWriter xpsWriter = XpsDocument.CreateXpsDocumentWriter(xpsDocument);
        xpsWriter.Write(documentPaginator);
      }
    }

    /// <summary>
    /// Renders the specified page to an image. The specified image sizes are the desired pixel sizes of the produced image.
    /// However, the aspect ratio of the PageSize property is always maintained, so it is not sure
    /// that the exact pixel sizes are taken into account if the some better suitable size exists.
    /// </summary>
    /// <param name="pageNumber">The page number.</param>
    /// <param name="imagePixelWidth">Width of the image in pixels.</param>
    /// <param name="imagePixelHeight">Height of the image in pixels.</param>
    /// <param name="imageDpiX">The image horizontal dpi.</param>
    /// <param name="imageDpiY">The image vertical dpi.</param>
    /// <returns>Image</returns>
    public BitmapSource SaveToImage(int pageNumber, double imagePixelWidth, double imagePixelHeight, double imageDpiX, double imageDpiY)
    {
      // The public page number is 1-based. GetPage is given the number less one.
      DocumentPage documentPage = this.CreatePaginator(false).GetPage(pageNumber - 1);
      BitmapSource bitmap = SaveToImage(documentPage, imagePixelWidth, imagePixelHeight, imageDpiX, imageDpiY, pageNumber);
      return bitmap;
    }

    private static BitmapSource SaveToImage(DocumentPage page, double imagePixelWidth, double imagePixelHeight, double imageDpiX, double imageDpiY, int pageNumber)
    {
      Size size = Resize(page.Size, imagePixelWidth, imagePixelHeight, imageDpiX, imageDpiY);

      // The pixel size is rounded to the nearest whole pixel. The bitmap DPI scales 95.98 by the
      // requested DPI over 300, so 300 DPI gives 95.98 and 600 DPI gives 191.96.
      var target = new RenderTargetBitmap(GetPixelLength(size.Width, imageDpiX), GetPixelLength(size.Height, imageDpiY), 95.98 * imageDpiX / 300, 95.98 * imageDpiY / 300, PixelFormats.Pbgra32);

      target.Render(page.Visual);

      return target;
    }

    private static BitmapSource SaveToImage(DocumentPage page, double imagePixelWidth, double imagePixelHeight, double imageDpiX, double imageDpiY)
    {
      return SaveToImage(page, imagePixelWidth, imagePixelHeight, imageDpiX, imageDpiY, 0);
    }

    /// <summary>
    /// Saves the specified page to an image stream. The image sizes are the desired pixel sizes of the produced image.
    /// However, the aspect ratio of the PageSize property is always maintained, so it is not sure
    /// that the exact pixel sizes are taken into account if the some better suitable size exists.
    /// </summary>
    public void SaveToImage(int pageNumber, int pageCount, double imagePixelWidth, double imagePixelHeight, double imageDpiX, double imageDpiY, System.Windows.Media.Imaging.BitmapEncoder encoder, Stream stream)
    {
      Paginator documentPaginator = this.CreatePaginator(false);
      DocumentPage documentPage = documentPaginator.GetPage(pageNumber - 1);
      BitmapSource source = SaveToImage(documentPage, imagePixelWidth, imagePixelHeight, imageDpiX, imageDpiY, pageNumber);
      BitmapFrame frame = BitmapFrame.Create(source);
      // The encoder receives one frame and is saved at once. An encoder that already holds frames
      // writes those too.
      encoder.Frames.Add(frame);
      encoder.Save(stream);
    }

    /// <summary>
    /// Prints the document on the specified printer.
    /// </summary>
    /// <param name="printerName"></param>
    /// <param name="printTicket"></param>
    public void Print(string printerName, PrintTicket printTicket)
    {
      // The print paginator is created with forPrinting set to true. File and image output pass
      // false.
      DocumentPrinter.Print(this.CreatePaginator(true), printerName, printTicket);
    }

    public static void SetPdfSecuritySettings(External.Pdf.PdfDocument pdfDocument, string userPassword, string ownerPassword, External.Pdf.Security.PdfUserAccessPermission permissions)
    {
      // Setting any security option always switches to 128-bit encryption.
      pdfDocument.SecuritySettings.DocumentSecurityLevel = External.Pdf.PdfDocumentSecurityLevel.Encrypted128Bit;

      if (!string.IsNullOrEmpty(userPassword))
        pdfDocument.SecuritySettings.UserPassword = userPassword;

      // Without an owner password, a random 16-letter one is set. The caller never receives it.
      if (string.IsNullOrEmpty(ownerPassword))
        pdfDocument.SecuritySettings.OwnerPassword = CreateRandomString(16);
      else
        pdfDocument.SecuritySettings.OwnerPassword = ownerPassword;

      // Each permission is granted only if its flag is present in permissions.
      pdfDocument.SecuritySettings.PermitAccessibilityExtractContent = (permissions & External.Pdf.Security.PdfUserAccessPermission.AccessibilityExtractContent) != 0;
      pdfDocument.SecuritySettings.PermitAnnotations = (permissions & External.Pdf.Security.PdfUserAccessPermission.Annotations) != 0;
      pdfDocument.SecuritySettings.PermitAssembleDocument = (permissions & External.Pdf.Security.PdfUserAccessPermission.AssembleDocument) != 0;
      pdfDocument.SecuritySettings.PermitExtractContent = (permissions & External.Pdf.Security.PdfUserAccessPermission.ExtractContent) != 0;
      pdfDocument.SecuritySettings.PermitFormsFill = (permissions & External.Pdf.Security.PdfUserAccessPermission.FormsFill) != 0;
      pdfDocument.SecuritySettings.PermitFullQualityPrint = (permissions & External.Pdf.Security.PdfUserAccessPermission.FullQualityPrint) != 0;
      pdfDocument.SecuritySettings.PermitModifyDocument = (permissions & External.Pdf.Security.PdfUserAccessPermission.ModifyDocument) != 0;
      pdfDocument.SecuritySettings.PermitModifyDocumentStructure = (permissions & External.Pdf.Security.PdfUserAccessPermission.ModifyDocumentStructure) != 0;
      pdfDocument.SecuritySettings.PermitPrint = (permissions & External.Pdf.Security.PdfUserAccessPermission.Print) != 0;
    }

    static string CreateRandomString(int size)
    {
      // A negative size gives an empty string.
      char[] chars = new char[Math.Max(0, size)];
      using (var randomNumberGenerator = new System.Security.Cryptography.RNGCryptoServiceProvider())
      {
        byte[] buffer = new byte[1];
        for (int i = 0; i < chars.Length; i++)
        {
          // Values above the last multiple of 26 are drawn again, so that every letter is equally likely.
          do
            randomNumberGenerator.GetBytes(buffer);
          while (buffer[0] >= 26 * 9);

          chars[i] = (char)('a' + buffer[0] % 26);
        }
      }

      return new string(chars);
    }

    /// <summary>
    /// Converts a length in WPF points into pixels at the given image resolution.
    /// </summary>
    static int GetPixelLength(double wpfPoints, double imageDpi)
    {
      double wpfDpi = DpiUtility.GetWpfDpiForImageDpi(imageDpi);
      // Adding .5 before truncation rounds positive lengths to the nearest pixel.
      return (int)(wpfPoints * wpfDpi / DpiUtility.DefaultWpfDpi + .5);
    }

    /// <summary>
    /// Converts a length in pixels at the given image resolution into WPF points.
    /// </summary>
    static double GetWpfPointLength(double pixels, double imageDpi)
    {
      return pixels * DpiUtility.DefaultWpfDpi / DpiUtility.GetWpfDpiForImageDpi(imageDpi);
    }

    /// <summary>
    /// Calculates image physical size given a originalSize, a pixel rectangular and the
    /// image DPIs.
    /// </summary>
    /// <param name="originalSize">The original page size</param>
    /// <param name="pixelWidth">Maximum horizontal pixel count</param>
    /// <param name="pixelHeight">Maximum vertical pixel count</param>
    /// <param name="imageDpiX">The image horizontal dpi</param>
    /// <param name="imageDpiY">The image vertical dpi</param>
    /// <returns>The physical size of the image</returns>
    static Size Resize(Size originalSize, double pixelWidth, double pixelHeight, double imageDpiX, double imageDpiY)
    {
      // get physical size given the two max pixel values
      double originalDpiX = imageDpiX;
      double originalDpiY = imageDpiY;

      double wpfPointWidth = pixelWidth * DpiUtility.DefaultWpfDpi / DpiUtility.GetWpfDpiForImageDpi(originalDpiX);
      double wpfPointHeight = pixelHeight * DpiUtility.DefaultWpfDpi / DpiUtility.GetWpfDpiForImageDpi(originalDpiY);

      double newWidth = wpfPointWidth;
      double newHeight = wpfPointHeight;

      // get correct physical size based on maxsize rectangle and then map this
      // back to pixels
      if (originalSize.Width / originalSize.Height > pixelWidth / pixelHeight)
      {
        newWidth = wpfPointWidth;
        newHeight = wpfPointWidth * (originalSize.Height / originalSize.Width);
      }
      else
      {
        newWidth = wpfPointHeight * (originalSize.Width / originalSize.Height);
        newHeight = wpfPointHeight;
      }

      return new Size(newWidth, newHeight);
    }

    protected virtual bool IsFullScreen
    {
      get { return true; }
    }

    protected virtual void WriteXpsDocumentProperties(PackageProperties xpsDocumentProperties)
    {
      // No properties are set by default.
    }

    protected abstract External.Pdf.PdfDocument CreatePdfDocument(External.Pdf.DigitalSignatures.PdfDigitalSignatureSettings signatureSettings);

    /// <summary>
    /// forPrinting is true only for Print. The paginator may differ for printing and for file or
    /// image output.
    /// </summary>
    protected abstract Paginator CreatePaginator(bool forPrinting);
  }
}
