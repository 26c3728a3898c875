using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using RalsaLin.Office.Document;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pagination;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Pagination.Visitors;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Supplies parameters used when saving a document to one of the
	/// image formats supported by the <see cref="T:ImageSaveFormat"/> enumeration.
	/// </summary>
	[SuppressMessage("Microsoft.Design", "CA1063:ImplementIDisposableCorrectly")]
	public sealed class ImageSaveOptions : SaveOptions, IBitmapSettings, IImageSettings
	{
		/// <summary>
		/// Gets or sets the format used when saving page images to a file.
		/// </summary>
		/// <remarks>
		/// Default value is <see cref="ImageSaveFormat.Png"/>.
		/// </remarks>
		public ImageSaveFormat Format { get; set; }

		/// <summary>
		/// Gets or sets the the number of the page to begin to save. 
		/// </summary>
		public int PageNumber { get; set; }

		/// <summary>Gets or sets the number of pages to save</summary>
		public int PageCount { get; set; } = 1;

		/// <summary>
		/// Gets the desired horizontal resolution of the image.
		/// </summary>
		/// <remarks>
		/// Default value is <see cref="Double.NaN"/>
		/// </remarks>
		/// <exception cref="T:System.ArgumentOutOfRangeException">
		/// <para>Dpi value is not positive.</para>
		/// </exception>
		public double DpiX
		{
			get { return this.dpiX; }
			set
			{
				// Zero and negative values throw; NaN passes because the comparison is false, so
				// the NaN default can also be set again.
				if (value <= 0.0)
					throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreater(0));

				this.dpiX = value;
			}
		}

		/// <summary>
		/// Gets the desired vertical resolution of the image.
		/// </summary>
		/// <remarks>
		/// Default value is <see cref="Double.NaN"/>
		/// </remarks>
		/// <exception cref="T:System.ArgumentOutOfRangeException">
		/// <para>Dpi value is not positive.</para>
		/// </exception>
		public double DpiY
		{
			get { return this.dpiY; }
			set
			{
				if (value <= 0.0)
					throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreater(0));

				this.dpiY = value;
			}
		}

		/// <summary>
		/// <para>Gets or sets the compensation for the DPI value that will be applied to the images created from the metafiles.</para>
		/// <para> This value affects only image quality.</para>
		/// <para>The higher scale factor the better the image quality. To turn off the scaling
		/// use <b>MetafileScaleFactor = 1</b>.</para>
		/// </summary>
		/// <remarks>
		/// Default value is 1.0.
		/// </remarks>
		/// <exception cref="T:System.ArgumentOutOfRangeException">
		/// <para>Scale value is out of range.</para>
		/// </exception>
		public double MetafileScaleFactor
		{
			get { return this.metafileScaleFactor; }
			set
			{
				SaveOptions.SetMetafileScaleFactor(ref this.metafileScaleFactor, value);
			}
		}

		/// <summary>
		/// <para>Gets or sets the value in device-independent  units
		/// (1/96th inch per unit) that indicates the width of the  object the
		/// paginator is to paginate for.</para>
		/// </summary>
		/// <remarks>
		/// <para>Default value is <see cref="F:System.Double.NaN"/>.</para>
		/// </remarks>
		public double Width { get; set; } = Double.NaN;

		/// <summary>
		/// <para>Gets or sets the value in device-independent  units (1/96th
		/// inch per unit) that indicates the height of the  object the
		/// paginator is to paginate for.</para>
		/// </summary>
		/// <remarks>
		/// <para>Default value is <see cref="F:System.Double.NaN"/>.</para>
		/// </remarks>
		public double Height { get; set; } = Double.NaN;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double dpiX = Double.NaN;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double dpiY = Double.NaN;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double metafileScaleFactor = 1;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IImageSettings.IsCroppedToContent
		{
			get { return false; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int? IImageSettings.PixelWidth
		{
			// NaN means no explicit size; other values are floored, so a width of 100.9 gives 100
			// pixels, and values outside the int range do not throw on this cast.
			get { return double.IsNaN(Width) ? default(int?) : (int)Math.Floor(Width); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int? IImageSettings.PixelHeight
		{
			get { return double.IsNaN(Height) ? default(int?) : (int)Math.Floor(Height); }
		}

		/// <summary>PixelFormat for saved image or 0 if it shouldn't be converted.</summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IImageSettings.PixelFormat
		{
			// The raw enum value is passed through the base class resolver before it reaches the
			// writer.
			get { return this.GetResolvedPixelFormat((int)this.PixelFormat); }
		}

		/// <summary>Gets or sets the PixelFormat to use for saved image.</summary>
		public PixelFormat PixelFormat { get; set; }


		/// <summary>Creates an instance of the <see cref="T:ImageSaveOptions"/>.</summary>
		public ImageSaveOptions()
		{ }

		/// <summary>
		/// Creates an instance of the <see cref="T:ImageSaveOptions"/>
		/// with specified format.
		/// </summary>
		public ImageSaveOptions(ImageSaveFormat imageFormat)
		{
			this.Format = imageFormat;
		}

		/// <summary>
		/// Specifies which compression scheme to use in the created TIFF image.
		/// </summary>
		/// <remarks>
		/// Default value is <see cref="TiffCompression.None"/>.
		/// </remarks>
		public TiffCompression TiffCompression { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IBitmapSettings.Format
		{
			get { return (int)this.Format; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IBitmapSettings.TiffCompression
		{
			get { return (int)this.TiffCompression; }
		}

		/// <summary>
		/// Indicates to the viewers and listeners
		/// which kind of content the document is having.
		/// This property is used at saving and printing operations.
		/// </summary>
		/// <remarks>
		/// <para>Default value is the one that is appropriate for file type.</para>
		/// </remarks>
		public override string ContentType
		{
			get
			{
				// Any format value not listed here throws when the content type is read.
				switch (this.Format)
				{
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
					default:
						throw new InvalidOperationException();
				}
			}
		}

		/// <summary>
		/// This event is raised to notify about operation's progress percentage change.
		/// </summary>
		public event EventHandler<OperationProgressChangedEventArgs> ProgressChanged;

		internal override Boolean CopyToMemoryStream
		{
			get { return true; }
		}

		internal override void Save(DocumentModel document, Stream stream, String path)
		{
			// The tracker is created before pagination so it can report progress for the layout as
			// well as the writing.
			IProgressTracker progressTracker = this.InitProgressTracker(document, stream, path);

			using (FormattedText formattedText = new FormattedText())
			{
				this.Save((Pagination.IDocumentPaginator)document.GetPaginator((PaginatorOptions)null, progressTracker, formattedText, false), stream, true);
				// All tasks are completed after writing, so the last report always reaches the
				// full total even when the estimate was off.
				progressTracker.CompleteAllTasks();
			}
		}

		internal override void Save(Pagination.IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true)
		{
			// Rendering needs WPF; the check runs before any output is written to the stream.
			WpfInterop.VerifyWpfUsage(true);
			this.SaveWithWpf(documentPaginator, stream, getSegmentFromOptions);
		}

		private void SaveWithWpf(Pagination.IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions)
		{
			// The formatted text is cleared for the whole write and the disposer restores the
			// context when it ends.
			using (var disposer = documentPaginator.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
			{
				new RalsaLin.Office.Pagination.WpfBitmapWriter(this,
						new WpfDrawingRendererContext(
						new BitmapCache(this.MetafileScaleFactor, null, BitmapProcessor.Default), false, !this.IsTransparent(), false)).Write(
					getSegmentFromOptions ? documentPaginator.GetSegment(this.PageNumber, this.PageCount) : documentPaginator, stream);
			}
		}

		private IProgressTracker InitProgressTracker(DocumentModel document, Stream stream, String path)
		{
			DocumentProgressTracker progressTracker = new DocumentProgressTracker(
				this.ProgressChanged,
				document,
				(null != path ? (object)path : (object)stream), 1);
			// Counts 100 tasks for each paragraph; for example, 12 paragraphs give 1200, so an
			// empty document starts with zero tasks.
			progressTracker.IncrementTotalTasks(document.GetChildElements(true, ElementType.Paragraph).Count() * 100);
			return progressTracker;
		}
	}
}
