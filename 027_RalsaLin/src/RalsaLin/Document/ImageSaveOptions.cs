using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using RalsaLin.Pagination;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Pdf;

namespace RalsaLin.Document {
	/// <summary>
	/// Stores image save options.
	/// </summary>
	public sealed class ImageSaveOptions : SaveOptions, IBitmapSettings, IImageSettings {
		#region #Fields
		/// <summary>
		/// NaN means no resolution has been set. The setters cannot bring back NaN, because a NaN
		/// value passes the "&lt;= 0" check and is stored.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double dpiX = double.NaN;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double dpiY = double.NaN;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double metafileScaleFactor = 1.0;
		#endregion
		#region #Properties
		/// <summary>
		/// Gets or sets an image file format.
		/// </summary>
		public ImageSaveFormat Format { get; set; }
		/// <summary>
		/// Gets or sets the count of pages to be saved; the default is 1.
		/// </summary>
		public int PageCount { get; set; } = 1;
		/// <summary>
		/// Gets or sets the page number to be saved; the default is 0.
		/// </summary>
		public int PageNumber { get; set; }
		/// <summary>
		/// Gets or sets the desired width for the saved image, in pixels; the default is NaN.
		/// </summary>
		public double Width { get; set; } = double.NaN;
		/// <summary>
		/// Gets or sets the desired height for the saved image, in pixels; the default is NaN.
		/// </summary>
		public double Height { get; set; } = double.NaN;
		/// <summary>
		/// Gets or sets the pixel format used for image rendering.
		/// </summary>
		public PixelFormat PixelFormat { get; set; }
		/// <summary>
		/// Gets or sets the compression mode for a TIF image file.
		/// </summary>
		public TiffCompression TiffCompression { get; set; }
		/// <summary>
		/// Gets or sets a horizontal resolution of the image, in dots per inch; the default value is NaN.
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">The value to set is less than or equal to zero.</exception>
		public double DpiX {
			get { return dpiX; }
			set {
				// Zero and negative values are rejected. NaN is not, because comparisons with NaN
				// are false.
				if(value <= 0.0)
					throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreater(0));
				dpiX = value;
			}
		}
		/// <summary>
		/// Gets or sets a vertical resolution of the image, in dots per inch; the default value is NaN.
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">The value to set is less than or equal to zero.</exception>
		public double DpiY {
			get { return dpiY; }
			set {
				if(value <= 0.0)
					throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreater(0));
				dpiY = value;
			}
		}
		/// <summary>
		/// Gets or sets the scale factor to be applied to all images that cannot be rasterized safely (e.g. WMF and EMF).
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">The value to set is less than one.</exception>
		public double MetafileScaleFactor {
			get { return metafileScaleFactor; }
			set { SetMetafileScaleFactor(ref metafileScaleFactor, value); }
		}
		#endregion
		/// <summary>
		/// Initializes a new instance of the <see cref="ImageSaveOptions"/> class.
		/// </summary>
		public ImageSaveOptions() { }
		/// <summary>
		/// Initializes a new instance of the <see cref="ImageSaveOptions"/> class.
		/// </summary>
		public ImageSaveOptions(ImageSaveFormat imageFormat) {
			this.Format = imageFormat;
		}
		/// <summary>
		/// Occurs when the progress of document export operation is changed.
		/// </summary>
		public event EventHandler<OperationProgressChangedEventArgs> ProgressChanged;
		/// <summary>
		/// Maps the selected format to its MIME type. A Format value outside the six listed cases
		/// throws.
		/// </summary>
		public override string ContentType {
			get {
				switch(Format) {
					case ImageSaveFormat.Png:
						return "image/png";
					case ImageSaveFormat.Jpeg:
						return "image/jpeg";
					case ImageSaveFormat.Gif:
						return "image/gif";
					case ImageSaveFormat.Bmp:
						return "image/bmp";
					case ImageSaveFormat.Tiff:
						return "image/tiff";
					case ImageSaveFormat.Wmp:
						return "image/vnd.ms-photo";
					default: throw new InvalidOperationException();
				}
			}
		}
		/// <summary>
		/// Image output is always written to a memory stream first.
		/// </summary>
		internal override bool CopyToMemoryStream { get { return true; } }
		internal override void Save(DocumentModel document, Stream stream, string path) {
			// The tracker is created before pagination, so progress covers the whole export. The
			// formatted-text object is disposed only after all tasks are marked complete.
			IProgressTracker tracker = InitProgressTracker(document, stream, path);
			using(FormattedText formattedText = new FormattedText()) {
				Save(document.GetPaginator(null, tracker, formattedText, false), stream, true);
				tracker.CompleteAllTasks();
			}
		}
		internal override void Save(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true) {
			// WPF usage is checked before rendering, because the only render path uses WPF.
			WpfInterop.VerifyWpfUsage(true);
			SaveWithWpf(documentPaginator, stream, getSegmentFromOptions);
		}
		void SaveWithWpf(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions) {
			// The renderer's formatted text is cleared for the duration of the write and restored
			// when the using block ends.
			using(var disableFormattedText = documentPaginator.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null)) {
				// Background filling is turned off when the options are transparent. Metafiles are
				// rasterized at MetafileScaleFactor.
				IDocumentPaginatorWriter writer = new WpfBitmapWriter(this, new WpfDrawingRendererContext(new BitmapCache(MetafileScaleFactor, null, BitmapProcessor.Default), false, !this.IsTransparent(), false));
				// With getSegmentFromOptions set, only PageCount pages starting at PageNumber are
				// written. Otherwise every page the paginator holds is written.
				writer.Write(getSegmentFromOptions ? documentPaginator.GetSegment(PageNumber, PageCount) : documentPaginator, stream);
			}
		}
		IProgressTracker InitProgressTracker(DocumentModel document, Stream stream, string path) {
			DocumentProgressTracker tracker = new DocumentProgressTracker(
				ProgressChanged,
				document,
				path ?? (object)stream,
				1
			);
			// Each paragraph adds 100 progress units. For example, 12 paragraphs give 1200 total
			// tasks.
			tracker.IncrementTotalTasks(document.GetChildElements(true, ElementType.Paragraph).Count() * 100);
			return tracker;
		}
		#region IImageSettings Members
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IImageSettings.IsCroppedToContent { get { return false; } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int? IImageSettings.PixelWidth { get { return double.IsNaN(Width) ? (int?)null : (int)Math.Floor(Width); } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int? IImageSettings.PixelHeight { get { return double.IsNaN(Height) ? (int?)null : (int)Math.Floor(Height); } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IImageSettings.PixelFormat { get { return this.GetResolvedPixelFormat((int)PixelFormat); } }
		#endregion
		#region IBitmapSettings Members
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IBitmapSettings.Format { get { return (int)Format; } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IBitmapSettings.TiffCompression { get { return (int)TiffCompression; } }
		#endregion
	}
}
