/*
 * Exports a DocumentBuilder's document as PDF, XPS or page bitmaps by filling in the hooks of the
 * Writer base class. CreatePdfDocument stacks page collections around a PdfOutputDevice, and the
 * paginator is built from the document and its margins. Each static entry point creates a
 * short-lived writer and calls a base save method. The PDF and XPS paths ask for the default page
 * background; the image paths do not. To get a bitmap, the rendered page Visual is placed in a
 * VisualFrameworkElement, measured and arranged at the pixel size, and then drawn into a Pbgra32
 * RenderTargetBitmap.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Xps.Packaging;
using External.Pdf;
using External.Pdf.DigitalSignatures;
using External.Pdf.Graphics;
using External.Pdf.Resources;
using External.Pdf.Security;
using External.Pdf.Structure;
using Brushes = System.Windows.Media.Brushes;
using Color = System.Windows.Media.Color;
using PdfDocument = External.Pdf.PdfDocument;

namespace External.Rendering.Extensions
{
	internal sealed class DocumentWriter : Writer
	{
		private readonly DocumentBuilder builder;
		private readonly bool renderDefaultPageBackground;

		public DocumentWriter(DocumentBuilder builder, bool renderDefaultPageBackground)
		{
			this.builder = builder;
			this.renderDefaultPageBackground = renderDefaultPageBackground;
		}

		protected override bool IsFullScreen
		{
			get
			{
				return true;
			}
		}

		protected override External.Pdf.PdfDocument CreatePdfDocument(PdfDigitalSignatureSettings signatureSettings)
		{
			// The collections nest from the inside out: a PdfOutputDevice for this writer and the
			// signature settings feeds a PageContentCollection. That is wrapped for custom
			// backgrounds, then for persistent caching, and finally bound to builder.Document as
			// dynamic content. The structure tree root provider also receives this writer.
			return new PdfDocument(
				new DynamicContentPageCollection(
					builder.Document,
					new PersistentCachingPageCollection(
						new CustomBackgroundPageCollection(
							new PageContentCollection(new PdfOutputDevice(this, signatureSettings), renderDefaultPageBackground))),
					this),
				new StandardStructureTreeRootProvider(this));
		}

		protected override External.Rendering.Extensions.Paginator CreatePaginator(bool forPrinting)
		{
			return new DocumentPaginator(builder.Document, builder.Margins);
		}

		protected override void WriteXpsDocumentProperties(System.IO.Packaging.PackageProperties xpsDocumentProperties)
		{
			// The XPS package title and subject are copied from the Text of the document's title
			// and subject elements.
			xpsDocumentProperties.Title = builder.Document.TitleElement.Text;
			xpsDocumentProperties.Subject = builder.Document.SubjectElement.Text;
		}

		public static void SaveToPdf(DocumentBuilder builder, Stream stream, string userPassword = null, string ownerPassword = null, PdfUserAccessPermission permissions = PdfUserAccessPermission.PermitAll, PdfDigitalSignatureSettings signatureSettings = null)
		{
			new DocumentWriter(builder, true).Save(stream, userPassword, ownerPassword, permissions, signatureSettings);
		}

		public static void SaveToXps(DocumentBuilder builder, Stream stream)
		{
			new DocumentWriter(builder, true).SaveXps(stream);
		}

		public static BitmapSource SaveToImage(DocumentBuilder builder, int pageNumber, double imagePixelWidth, double imagePixelHeight, double imageDpiX, double imageDpiY)
		{
			// False here turns off the default page background, so the page Visual carries only
			// what the document itself draws.
			FrameworkElement imageUIElement = new VisualFrameworkElement(new Size(imagePixelWidth, imagePixelHeight), new DocumentWriter(builder, false).SaveToImage(pageNumber));
			// The casts cut off fractions, so a width of 100.7 gives a 100-pixel bitmap.
			RenderTargetBitmap renderTargetBitmap = new RenderTargetBitmap((int)imagePixelWidth, (int)imagePixelHeight, imageDpiX, imageDpiY, PixelFormats.Pbgra32);
			// Measure and Arrange must run before Render; an element that has not been laid out
			// has no size and would render nothing into the bitmap.
			imageUIElement.Measure(new Size(imagePixelWidth, imagePixelHeight));
			imageUIElement.Arrange(new Rect(new Size(imagePixelWidth, imagePixelHeight)));
			renderTargetBitmap.Render(imageUIElement);

			return renderTargetBitmap;
		}

		public static void SaveToImage(DocumentBuilder builder, int pageNumber, int pageCount, double imagePixelWidth, double imagePixelHeight, double dpiX, double dpiY, BitmapEncoder encoder, Stream stream)
		{
			PdfDocument pdfDoc = new DocumentWriter(builder, false).Save();
			Visual pageContent;

			// pageNumber is compared directly with Pages.Count, so it counts from zero. Example: a
			// PDF with 3 pages and pageCount 5 draws a blank white page for pageNumber 3 or 4,
			// while pageNumber 5 returns without writing anything.
			if (pageNumber >= pdfDoc.Pages.Count)
			{
				if (pageNumber >= pageCount)
				{
					return;
				}
				else
				{
					Size sz= pdfDoc.getPageSizeByIndexWithOffset(pageNumber-1);
					// The requested pixel size is replaced by the page size, so the blank bitmap
					// takes the page's dimensions.
					imagePixelWidth = sz.Width;
					imagePixelHeight = sz.Height;
					DrawingVisual blankPage = new DrawingVisual();
					using (DrawingContext drawingContext = blankPage.RenderOpen())
					{
						drawingContext.DrawRectangle(Brushes.White, null, new Rect(0, 0, imagePixelWidth, imagePixelHeight));
					}
					pageContent = blankPage;
				}
			}
			else
			{
				pageContent = pdfDoc.RenderAsImage(pageNumber, imagePixelWidth, imagePixelHeight);
			}
			// The ContainerVisual lets the blank-page visual and the rendered-page visual be
			// hosted the same way.
			FrameworkElement imageUIElement = new VisualFrameworkElement(new Size(imagePixelWidth, imagePixelHeight), new ContainerVisual { Children = { pageContent } });
			RenderTargetBitmap renderTargetBitmap = new RenderTargetBitmap((int)imagePixelWidth, (int)imagePixelHeight, dpiX, dpiY, PixelFormats.Pbgra32);
			imageUIElement.Measure(new Size(imagePixelWidth, imagePixelHeight));
			imageUIElement.Arrange(new Rect(new Size(imagePixelWidth, imagePixelHeight)));
			renderTargetBitmap.Render(imageUIElement);

			// The encoded image is built in memory and then copied to the caller's stream in a
			// single write; the caller's stream is neither closed nor rewound here.
			System.IO.MemoryStream memoryStream = new System.IO.MemoryStream();
			encoder.Frames.Add(BitmapFrame.Create(renderTargetBitmap));
			encoder.Save(memoryStream);
			byte[] bytes = memoryStream.ToArray();
			stream.Write(bytes, 0, bytes.Length);
		}

		private static bool SupportsTransparentColor(string imageType)
		{
			return imageType.OIsOneOf(".png", ".gif", ".tif", ".tiff", ".bmp");
		}
	}
}
