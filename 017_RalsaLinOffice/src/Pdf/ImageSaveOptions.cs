using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pagination;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Rendering;

namespace RalsaLin.Office.Pdf
{
	internal sealed class ImageSaveOptions: SaveOptions, IBitmapSettings, IImageSettings
	{
		/// <summary>
		/// Gets or sets a value that represents the image format that you can use
		/// when you save the first page of a PDF file to that format.
		/// </summary>
		public ImageSaveFormat Format { get; set; }

		/// <summary>
		/// The range starts at PageNumber and spans PageCount pages, which defaults to 1. It is
		/// passed to GetSegment as given.
		/// </summary>
		public Int32 PageNumber { get; set; }

		public Int32 PageCount { get; set; }

		/// <summary>
		/// Gets or sets the width, in pixels, of an image.
		/// </summary>
		public Double Width { get; set; }

		/// <summary>
		/// Gets or sets the height, in pixels, of an image.
		/// </summary>
		public Double Height { get; set; }

		/// <summary>
		/// Gets or sets the horizontal resolution, in dots per inch, of an image.
		/// </summary>
		public Double DpiX
		{
			get { return this.dpiX; }
			set
			{
				// Zero or negative values are rejected. NaN stays as the default because it is
				// only set by the field initializer.
				if (value <= 0)
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentMustBeGreater(0));

				this.dpiX = value;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Double dpiX = Double.NaN;

		/// <summary>
		/// Gets or sets the vertical resolution, in dots per inch, of an image.
		/// </summary>
		public Double DpiY
		{
			get { return this.dpiY; }
			set
			{
				if (value <= 0)
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentMustBeGreater(0));

				this.dpiY = value;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Double dpiY = Double.NaN;

		/// <summary>
		/// Gets or sets the pixel format of an image.
		/// </summary>
		public PixelFormat PixelFormat { get; set; }

		/// <summary>
		/// Gets or sets the value that represents the compression scheme of a TIFF format.
		/// </summary>
		public TiffCompression TiffCompression { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IImageSettings.IsCroppedToContent => false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32? IImageSettings.PixelWidth => Double.IsNaN(this.Width) ? (Int32?) null : (Int32) Math.Floor(this.Width);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32? IImageSettings.PixelHeight => Double.IsNaN(this.Height) ? (Int32?) null : (Int32) Math.Floor(this.Height);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32 IImageSettings.PixelFormat => this.GetResolvedPixelFormat((Int32) this.PixelFormat);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32 IBitmapSettings.Format => (Int32) this.Format;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32 IBitmapSettings.TiffCompression => (Int32) this.TiffCompression;

		public ImageSaveOptions()
		{
			// Set the default values.
			this.Width = Double.NaN;
			this.Height = Double.NaN;
			this.PageCount = 1;
		}

		public ImageSaveOptions(ImageSaveFormat imageFormat)
			: this()
		{
			this.Format = imageFormat;
		}

		internal override void Save(PdfDocument document, Stream stream, String path)
		{
			// Checks that WPF can be used before any rendering starts.
			WpfInterop.VerifyWpfUsage(true);

			// Pending document changes are committed before the segment is rendered.
			document.CommitChanges();

			this.SaveWithWpf(document, stream, path);
		}

		private void SaveWithWpf(PdfDocument document, Stream stream, String path)
		{
			// The last argument is true only when the output is not transparent.
			using (WpfRendererContext context = new WpfRendererContext(false, !this.IsTransparent(), PdfOutputDeviceType.Screen))
			{
				BitmapSegment segment = document.GetSegment(this.PageNumber, this.PageCount);
				new WpfBitmapWriter(this, context).WriteToStream(segment, stream, path);
			}
		}

		/// <summary>
		/// Picks the format from the file extension, ignoring case. A missing or unknown extension
		/// throws InvalidOperationException instead of falling back to a default format.
		/// </summary>
		internal static ImageSaveOptions FromImageFilePath(String path)
		{
			if (path == null)
				throw new ArgumentNullException("path");

			String extension = Path.GetExtension(path);

			if (String.IsNullOrEmpty(extension))
				throw new InvalidOperationException("File extension must be specified in PdfImageContent.Save method overload that doesn't accept ImageSaveOptions parameter. If you don't want to specify file extension use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.");

			switch (extension.ToUpperInvariant())
			{
				case ".BMP":
					return new ImageSaveOptions { Format = ImageSaveFormat.Bmp };

				case ".GIF":
					return new ImageSaveOptions { Format = ImageSaveFormat.Gif };

				case ".JPG":
				case ".JPEG":
					return new ImageSaveOptions { Format = ImageSaveFormat.Jpeg };

				case ".PNG":
					return new ImageSaveOptions { Format = ImageSaveFormat.Png };

				case ".TIF":
				case ".TIFF":
					return new ImageSaveOptions { Format = ImageSaveFormat.Tiff };

				case ".WDP":
					return new ImageSaveOptions { Format = ImageSaveFormat.Wmp };

				default:
					throw new
						InvalidOperationException("File extension is either not supported or not recognized. To specify file format explicitly, use PdfImageContent.Save method overload that accepts ImageSaveOptions parameter.");
			}
		}
	}
}
