/*
 * Renders pages of a document paginator into WPF images and encodes them into a bitmap stream. The
 * writer wraps the source paginator in an ImageDocumentPaginator, which draws each page into a
 * DrawingVisual, optionally crops it to its content, and scales it to the requested pixel size.
 * The page is then either kept as a vector DrawingImage or rasterized with RenderTargetBitmap.
 * BitmapDocumentPaginatorWriter rasterizes every page it writes and saves the frames through a WPF
 * encoder when unmanaged code is permitted, or through BitmapProcessor otherwise. Metadata stored
 * by WriteMetadata is attached to the first frame of the next Write.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Security;
using System.Security.Permissions;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using BitmapDecoder = RalsaLin.Office.Drawing.Imaging.BitmapDecoder;
using BitmapEncodingFormat = RalsaLin.Office.Drawing.Imaging.BitmapEncodingFormat;
using BitmapPixelFormat = RalsaLin.Office.Drawing.Imaging.BitmapPixelFormat;
using BitmapProcessor = RalsaLin.Office.Drawing.Imaging.BitmapProcessor;
using WpfBitmapProcessorImpl = RalsaLin.Office.Drawing.Imaging.Impl.WpfBitmapProcessorImpl;
using Math = System.Math;

namespace RalsaLin.Office.Pagination
{
	/// <summary>
	/// Represents <see cref="WpfWriter"/> that writes a document pagination to a bitmap stream.
	/// </summary>
	internal sealed class WpfBitmapWriter : WpfWriter
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="WpfBitmapWriter"/> class.
		/// </summary>
		/// <param name="bitmapSettings">The settings that are used when saving a bitmap image. This parameter is required and cannot be null.</param>
		/// <param name="rendererContext">The renderer context.</param>
		public WpfBitmapWriter(IBitmapSettings bitmapSettings, Object rendererContext)
			: base(rendererContext)
		{
			// The settings are dereferenced on every later conversion and write, so a null value
			// is rejected here rather than failing later.
			if (bitmapSettings == null)
				throw new ArgumentNullException("bitmapSettings");

			this.bitmapSettings = bitmapSettings;
		}

		/// <summary>
		/// Converts a <see cref="IDocumentPaginator"/> into a <see cref="ImageSource"/> object.
		/// </summary>
		/// <param name="documentPaginator">The document paginator to convert.</param>
		/// <returns>A <see cref="ImageSource"/> representation of the first page of <paramref name="documentPaginator"/>.</returns>
		public ImageSource Convert(IDocumentPaginator documentPaginator)
		{
			// Only page 0 is converted, so a multi-page paginator yields just its first page here.
			return new ImageDocumentPaginator(documentPaginator, bitmapSettings, rendererContext).GetImage(0);
		}

		/// <summary>
		/// Creates a document paginator that wraps the specified source document paginator.
		/// </summary>
		/// <param name="sourceDocumentPaginator">The source document paginator.</param>
		/// <returns>A <see cref="IDocumentPaginator"/> that represents the paginated document.</returns>
		protected override IDocumentPaginator CreateDocumentPaginator(IDocumentPaginator sourceDocumentPaginator)
		{
			// The same settings object serves both as bitmap settings and as the image settings
			// that control size, DPI, cropping and pixel format.
			return new ImageDocumentPaginator(sourceDocumentPaginator, bitmapSettings, rendererContext);
		}

		/// <summary>
		/// Creates a document paginator writer able to write a document pagination to the specified stream.
		/// </summary>
		/// <param name="path">The path that specifies the destination.</param>
		/// <param name="stream">The stream that represents the destination.</param>
		/// <returns>A <see cref="DocumentPaginatorWriter"/> instance that specialized to write a document pagination to a bitmap stream.</returns>
		protected override DocumentPaginatorWriter CreateDocumentPaginatorWriter(String path, Stream stream)
		{
			// The path is ignored; output goes only to the given stream.
			return new BitmapDocumentPaginatorWriter(bitmapSettings, stream);
		}

		/// <summary>
		/// Rasterizes a prepared page visual at the resolved DPI and pixel size, then converts the
		/// result to the requested pixel format.
		/// </summary>
		private static BitmapSource CreateBitmap(DrawingVisual visual, Size contentSize, Double minScaleFactor, IImageSettings imageSettings)
		{
			Double dpiX = imageSettings.GetResolvedDpiX();
			Double dpiY = imageSettings.GetResolvedDpiY();
			Int32 pixelWidth, pixelHeight;
			GetPixelSize(contentSize, imageSettings.PixelWidth, imageSettings.PixelHeight, dpiX, dpiY, out pixelWidth, out pixelHeight);

			// Strong downscaling, such as a factor of 0.25, or a DPI below 48 (0.5 × 96) would
			// render with visible aliasing, so the visual is first replaced by a smoothed raster
			// copy.
			if ((minScaleFactor < 0.5 && minScaleFactor > 0.0) || (Math.Min(dpiX, dpiY) / 96.0) < 0.5)
				ScaleUpRasterizeAndScaleDown(visual, minScaleFactor);

			// RenderTargetBitmap produces premultiplied BGRA, so a conversion is needed only when
			// another format was requested.
			RenderTargetBitmap bitmap = new RenderTargetBitmap(pixelWidth, pixelHeight, dpiX, dpiY, PixelFormats.Default);
			bitmap.Render(visual);

			BitmapSource imageSource = bitmap;
			// PixelFormat is an index into pixelFormats, so it must lie between 0 and 21.
			PixelFormat format = pixelFormats[imageSettings.PixelFormat];
			if (format != PixelFormats.Default && format != PixelFormats.Pbgra32)
				imageSource = new FormatConvertedBitmap(imageSource, format, null, 0.0);

			return imageSource;
		}

		/// <summary>
		/// Supersamples the visual: it redraws the content enlarged by 1/scaleFactor, rasterizes
		/// that enlarged copy, and replaces the visual's content with the bitmap drawn back into
		/// the original bounds. The final downscale then uses a smoothing filter.
		/// </summary>
		private static void ScaleUpRasterizeAndScaleDown(DrawingVisual visual, Double scaleFactor, BitmapScalingMode bitmapScalingMode = BitmapScalingMode.Unspecified)
		{
			Rect bounds = visual.ContentBounds;
			DrawingGroup drawingGroup = visual.Drawing;
			using (DrawingContext context = visual.RenderOpen())
			{
				// For example, a scaleFactor of 0.25 enlarges the content four times, so content
				// bounds of 100×50 at (10,20) become 400×200.
				Double scaleUpFactor = 1.0 / scaleFactor;
				// The translate is pushed first, so it applies after the scale and moves the
				// enlarged content's top-left corner to the origin.
				context.PushTransform(new TranslateTransform(-bounds.Left * scaleUpFactor, -bounds.Top * scaleUpFactor));
				context.PushTransform(new ScaleTransform(scaleUpFactor, scaleUpFactor));
				context.DrawDrawing(drawingGroup);
			}
			// Pixel counts are rounded, and the DPI is adjusted so the bitmap covers the exact DIP
			// size. For example, a width of 400.4 gives 400 pixels at 96×400/400.4 DPI.
			Size size = visual.ContentBounds.Size;
			Int32 pixelWidth = (Int32)(size.Width + 0.5);
			Int32 pixelHeight = (Int32)(size.Height + 0.5);
			RenderTargetBitmap imageSource = new RenderTargetBitmap(pixelWidth, pixelHeight, pixelWidth * 96 / size.Width, pixelHeight * 96 / size.Height, PixelFormats.Default);
			imageSource.Render(visual);
			// Fant filtering is chosen for reductions to half size or less, and linear filtering
			// for milder ones.
			if (bitmapScalingMode == BitmapScalingMode.Unspecified)
				bitmapScalingMode = scaleFactor > 0.5 ? BitmapScalingMode.Linear : BitmapScalingMode.Fant;
			// Fant filtering is chosen for reductions to half size or less, and linear filtering
			// for milder ones.
			drawingGroup = new DrawingGroup();
			RenderOptions.SetBitmapScalingMode(drawingGroup, bitmapScalingMode);
			using (DrawingContext context = drawingGroup.Open())
			{
				// The transparent rectangle pins the drawing's bounds to the original rectangle,
				// so the later render keeps the same position and size.
				context.DrawRectangle(Brushes.Transparent, null, bounds);
				context.DrawImage(imageSource, bounds);
			}
			using (DrawingContext context = visual.RenderOpen())
				context.DrawDrawing(drawingGroup);
		}

		/// <summary>
		/// Explicit pixel sizes win. A missing dimension is derived from the content size in DIPs
		/// (1/96 inch) at the given DPI and rounded down. For example, 816 DIPs at 150 DPI gives
		/// floor(816×150/96) = 1275 pixels.
		/// </summary>
		private static void GetPixelSize(Size contentSize, Int32? pixelWidth, Int32? pixelHeight, Double dpiX, Double dpiY, out Int32 resolvedPixelWidth, out Int32 resolvedPixelHeight)
		{
			if (pixelWidth.HasValue)
			{
				if (pixelHeight.HasValue)
				{
					resolvedPixelWidth = pixelWidth.Value;
					resolvedPixelHeight = pixelHeight.Value;
				}
				else
				{
					resolvedPixelWidth = pixelWidth.Value;
					resolvedPixelHeight = (Int32)Math.Floor(contentSize.Height * dpiY / 96.0);
				}
			}
			else
			{
				if (pixelHeight.HasValue)
				{
					resolvedPixelWidth = (Int32)Math.Floor(contentSize.Width * dpiX / 96.0);
					resolvedPixelHeight = pixelHeight.Value;
				}
				else
				{
					resolvedPixelWidth = (Int32)Math.Floor(contentSize.Width * dpiX / 96.0);
					resolvedPixelHeight = (Int32)Math.Floor(contentSize.Height * dpiY / 96.0);
				}
			}
		}

		/// <summary>
		/// Indexed by IImageSettings.PixelFormat. Index 0 (Default) and index 14 (Pbgra32) both
		/// mean the native render format.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PixelFormat[] pixelFormats = new[]
		{
			PixelFormats.Default, 
			PixelFormats.Bgr101010, 
			PixelFormats.Bgr24, 
			PixelFormats.Bgr32, 
			PixelFormats.Bgr555, 
			PixelFormats.Bgr565, 
			PixelFormats.Bgra32, 
			PixelFormats.BlackWhite, 
			PixelFormats.Cmyk32, 
			PixelFormats.Gray16, 
			PixelFormats.Gray2, 
			PixelFormats.Gray32Float, 
			PixelFormats.Gray4, 
			PixelFormats.Gray8, 
			PixelFormats.Pbgra32, 
			PixelFormats.Prgba128Float, 
			PixelFormats.Prgba64, 
			PixelFormats.Rgb128Float, 
			PixelFormats.Rgb24, 
			PixelFormats.Rgb48, 
			PixelFormats.Rgba128Float, 
			PixelFormats.Rgba64
		};

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private const Double MinScaleFactorThreshold = 0.5;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IBitmapSettings bitmapSettings;

		/// <summary>
		/// Wraps a source paginator, forwarding all paginator members unchanged and adding methods
		/// that turn a page into an image using the image settings.
		/// </summary>
		private sealed class ImageDocumentPaginator : IDocumentPaginator
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly IDocumentPaginator sourceDocumentPaginator;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly IImageSettings imageSettings;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly Object rendererContext;

			internal ImageDocumentPaginator(IDocumentPaginator sourceDocumentPaginator, IImageSettings imageSettings, Object rendererContext)
			{
				this.sourceDocumentPaginator = sourceDocumentPaginator;
				this.imageSettings = imageSettings;
				this.rendererContext = rendererContext;
			}

			#region Члены IDocumentPaginator

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			IDocumentPaginatorSource IDocumentPaginator.Source
			{
				get { return sourceDocumentPaginator.Source; }
			}

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			IDocumentPaginatorProperties IDocumentPaginator.Properties
			{
				get { return sourceDocumentPaginator.Properties; }
			}

			Drawing.Size IDocumentPaginator.GetPageSize(Int32 pageNumber)
			{
				return sourceDocumentPaginator.GetPageSize(pageNumber);
			}

			Drawing.Thickness IDocumentPaginator.GetPageContentPadding(Int32 pageNumber, Object rendererContext)
			{
				return sourceDocumentPaginator.GetPageContentPadding(pageNumber, rendererContext);
			}

			void IDocumentPaginator.RenderPage(Int32 pageNumber, Object targetSurface, Object rendererContext)
			{
				sourceDocumentPaginator.RenderPage(pageNumber, targetSurface, rendererContext);
			}

			IPageSetup IDocumentPaginator.GetPageSetup(Int32 pageNumber, IPageSetup currentPageSetup)
			{
				return sourceDocumentPaginator.GetPageSetup(pageNumber, currentPageSetup);
			}

			Object IDocumentPaginator.GetContext(Type contextType)
			{
				return sourceDocumentPaginator.GetContext(contextType);
			}

			#endregion

			/// <summary>
			/// Page numbers passed to GetImage and GetBitmap are expected to range from 0 to
			/// PageCount − 1, as the writer's loops use them.
			/// </summary>
			public Int32 PageCount
			{
				get { return sourceDocumentPaginator.PageCount; }
			}

			/// <summary>
			/// For the native pixel formats the page stays vector and is returned as a
			/// DrawingImage. Any other format forces rasterization.
			/// </summary>
			public ImageSource GetImage(Int32 pageNumber)
			{
				Size desiredSize;
				Double minScaleFactor;
				DrawingVisual visual = GetVisual(pageNumber, out desiredSize, out minScaleFactor);

				PixelFormat pixelFormat = pixelFormats[imageSettings.PixelFormat];
				if (pixelFormat == PixelFormats.Default || pixelFormat == PixelFormats.Pbgra32)
				{
					Rect contentSize = new Rect(desiredSize);
					// A DrawingImage takes its size from the drawing's bounds, so the content is
					// clipped to the desired rectangle and padded with a transparent rectangle.
					// This makes the bounds exactly (0,0) to the desired size.
					if (visual.ContentBounds != contentSize)
					{
						DrawingGroup drawingGroup = visual.Drawing;
						using (DrawingContext context = visual.RenderOpen())
						{
							context.PushClip(new RectangleGeometry(contentSize));
							context.DrawRectangle(Brushes.Transparent, null, contentSize);
							context.DrawDrawing(drawingGroup);
							context.Pop();
						}
					}
					return new DrawingImage(visual.Drawing);
				}
				else
				{
					return CreateBitmap(visual, desiredSize, minScaleFactor, imageSettings);
				}
			}

			/// <summary>
			/// Always rasterizes, whatever the pixel format; the encoders need bitmap frames.
			/// </summary>
			public BitmapSource GetBitmap(Int32 pageNumber)
			{
				Size desiredSize;
				Double minScaleFactor;
				return CreateBitmap(GetVisual(pageNumber, out desiredSize, out minScaleFactor), desiredSize, minScaleFactor, imageSettings);
			}

			/// <summary>
			/// Draws the page into a visual and, when cropping or resizing is needed, redraws it so
			/// the chosen content rectangle starts at the origin and has the desired size. It also
			/// reports the smaller of the two scale factors.
			/// </summary>
			private DrawingVisual GetVisual(Int32 pageNumber, out Size desiredSize, out Double minScaleFactor)
			{
				Rect sourcePageSize = new Rect(WpfWriter.GetPageSize(sourceDocumentPaginator, pageNumber));
				DrawingVisual pageVisual = GetPageVisual(sourceDocumentPaginator, pageNumber, rendererContext);
				Rect contentBounds = sourcePageSize;
				// Cropping prefers the paginator's own content box and falls back to measuring the
				// drawing when that box is empty.
				if (imageSettings.IsCroppedToContent)
				{
					contentBounds = GetPageContentBox(sourceDocumentPaginator, pageNumber, rendererContext);
					if (contentBounds.IsEmpty)
						contentBounds = GetContentBox(pageVisual.Drawing);
				}
				desiredSize = GetDesiredSize(contentBounds.Size, imageSettings.PixelWidth, imageSettings.PixelHeight, imageSettings.GetResolvedDpiX(), imageSettings.GetResolvedDpiY());
				Boolean sizeChanged = desiredSize != contentBounds.Size;
				Boolean locationChanged = contentBounds.Location != sourcePageSize.Location;
				// Any difference from the full page rectangle, including a crop with the same
				// origin, requires clipping away the rest of the page.
				Boolean clipPage = contentBounds != sourcePageSize;
				if (sizeChanged || locationChanged || clipPage)
				{
					DrawingGroup drawingGroup = pageVisual.Drawing;
					using (DrawingContext context = pageVisual.RenderOpen())
					{
						if (sizeChanged)
						{
							Double scaleX = desiredSize.Width / contentBounds.Width;
							Double scaleY = desiredSize.Height / contentBounds.Height;
							// For example, content of 800×600 scaled to 200×150 gives 0.25, which
							// later triggers supersampling in CreateBitmap.
							minScaleFactor = Math.Min(scaleX, scaleY);
							context.PushTransform(new ScaleTransform(scaleX, scaleY));
						}
						else
						{
							minScaleFactor = 1.0;
						}
						// The translate is pushed after the scale, so it applies first, moving the
						// content corner to the origin before scaling.
						if (locationChanged)
							context.PushTransform(new TranslateTransform(-contentBounds.Left, -contentBounds.Top));
						// The clip follows the transforms, so it is expressed in the page's own
						// coordinates, where contentBounds is defined.
						if (clipPage)
							context.PushClip(new RectangleGeometry(contentBounds));
						context.DrawDrawing(drawingGroup);
					}
				}
				else
				{
					minScaleFactor = 1.0;
				}
				return pageVisual;
			}

			/// <summary>
			/// Recognizes a page drawn as one untransformed root holding one transformed group
			/// whose first child is a rectangle geometry, treated as the page background. In that
			/// case it returns the bounds of the second child, mapped through the group transform,
			/// so the background does not count as content. Any other shape uses the whole
			/// drawing's bounds.
			/// </summary>
			private static Rect GetContentBox(DrawingGroup pageDrawing)
			{
				if (pageDrawing.Transform == null && pageDrawing.Children.Count == 1)
				{
					DrawingGroup drawingGroup = pageDrawing.Children[0] as DrawingGroup;
					if (drawingGroup != null && drawingGroup.Transform != null && drawingGroup.Children.Count == 2)
					{
						GeometryDrawing geometryDrawing = drawingGroup.Children[0] as GeometryDrawing;
						if (geometryDrawing != null && geometryDrawing.Geometry is RectangleGeometry)
							return drawingGroup.Transform.TransformBounds(drawingGroup.Children[1].Bounds);
					}
				}
				return pageDrawing.Bounds;
			}

			/// <summary>
			/// Converts requested pixel sizes into DIPs at the given DPI. When only one dimension
			/// is given, the other keeps the content's aspect ratio.
			/// </summary>
			private static Size GetDesiredSize(Size size, Int32? pixelWidth, Int32? pixelHeight, Double dpiX, Double dpiY)
			{
				if (pixelWidth.HasValue)
				{
					Double width = pixelWidth.Value * 96 / dpiX;
					if (pixelHeight.HasValue)
						return new Size(width, pixelHeight.Value * 96 / dpiY);
					// For example, 800 pixels at 96 DPI is 800 DIPs wide, and content of 400×300
					// then becomes 800×600.
					return new Size(width, size.Height * width / size.Width);
				}
				if (pixelHeight.HasValue)
				{
					Double height = pixelHeight.Value * 96 / dpiY;
					return new Size(size.Width * height / size.Height, height);
				}
				return size;
			}
		}

		private sealed class BitmapDocumentPaginatorWriter : DocumentPaginatorWriter
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly IBitmapSettings bitmapSettings;
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly Stream stream;

			/// <summary>
			/// All three tables are indexed by IBitmapSettings.Format in the same order: BMP, GIF,
			/// JPEG, PNG, TIFF, WMP.
			/// </summary>
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly Func<IBitmapSettings, BitmapEncoder>[] bitmapEncoderFactories = new Func<IBitmapSettings, BitmapEncoder>[]
			{
				_ => new BmpBitmapEncoder(), 
				_ => new GifBitmapEncoder(), 
				_ => new JpegBitmapEncoder(), 
				_ => new PngBitmapEncoder(), 
				settings => new TiffBitmapEncoder{ Compression = (TiffCompressOption)settings.TiffCompression }, 
				_ => new WmpBitmapEncoder()
			};

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly BitmapEncodingFormat[] bitmapEncodingFormats = new[]
			{
				BitmapEncodingFormat.Bmp,
				BitmapEncodingFormat.Gif,
				BitmapEncodingFormat.Jpeg,
				BitmapEncodingFormat.Png,
				BitmapEncodingFormat.Tiff,
				BitmapEncodingFormat.Wmp
			};

			/// <summary>
			/// Only JPEG and TIFF receive metadata; a null entry makes WriteMetadata store nothing.
			/// </summary>
			private static readonly String[] bitmapMetadataContainerFormats = new[]
			{
				null,   // BitmapEncodingFormat.Bmp
				null,   // BitmapEncodingFormat.Gif
				"jpg",  // BitmapEncodingFormat.Jpeg
				null,   // BitmapEncodingFormat.Png
				"tiff", // BitmapEncodingFormat.Tiff
				null    // BitmapEncodingFormat.Wmp
			};

			/// <summary>
			/// Evaluated once per type initialization and chooses which encoding path Write uses.
			/// </summary>
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly Boolean canRunUnmanagedCode = GetCanRunUnmanagedCode();

			/// <summary>
			/// Set by WriteMetadata and read by both write paths, which attach it to the first
			/// frame only.
			/// </summary>
			private BitmapMetadata bitmapMetadata;

			/// <summary>
			/// Probes code access security: a SecurityException from the demand means unmanaged
			/// code is not permitted.
			/// </summary>
			private static Boolean GetCanRunUnmanagedCode()
			{
				try
				{
					new SecurityPermission(SecurityPermissionFlag.UnmanagedCode).Demand();
					return true;
				}
				catch (SecurityException)
				{
					return false;
				}
			}

			internal BitmapDocumentPaginatorWriter(IBitmapSettings bitmapSettings, Stream stream)
			{
				this.bitmapSettings = bitmapSettings;
				this.stream = stream;
			}

			/// <summary>
			/// Both paths require the paginator produced by CreateDocumentPaginator, because they
			/// cast it to ImageDocumentPaginator.
			/// </summary>
			public override void Write(IDocumentPaginator documentPaginator)
			{
				if (canRunUnmanagedCode)
					WriteUsingWpfBitmapEncoder(documentPaginator);
				else
					WriteUsingBitmapProcessor(documentPaginator);
			}

			private void WriteUsingWpfBitmapEncoder(IDocumentPaginator documentPaginator)
			{
				Int32 format = bitmapSettings.Format;
				if (format < 0 || format >= bitmapEncoderFactories.Length)
					throw new InvalidOperationException();

				BitmapEncoder encoder = bitmapEncoderFactories[format](bitmapSettings);
				// Any other paginator type makes this cast throw InvalidCastException.
				ImageDocumentPaginator imageDocumentPaginator = (ImageDocumentPaginator)documentPaginator;
				// Metadata is whatever WriteMetadata last stored, or null if it has not run or
				// found no non-empty values.
				encoder.Frames.Add(
					BitmapFrame.Create(
						imageDocumentPaginator.GetBitmap(0),
						null,
						bitmapMetadata,
						null));
				// Extra pages are encoded only when the codec reports multi-frame support.
				// Otherwise only page 0 is saved.
				if (imageDocumentPaginator.PageCount > 1 && encoder.CodecInfo.SupportsMultipleFrames)
					for (Int32 i = 1, count = imageDocumentPaginator.PageCount; i < count; i++)
						encoder.Frames.Add(BitmapFrame.Create(imageDocumentPaginator.GetBitmap(i)));
				encoder.Save(stream);
			}

			private void WriteUsingBitmapProcessor(IDocumentPaginator documentPaginator)
			{
				Int32 format = bitmapSettings.Format;
				// Format is checked against this table before indexing, and an out-of-range value
				// throws.
				if (format < 0 || format >= bitmapEncodingFormats.Length)
					throw new InvalidOperationException();

				BitmapEncodingFormat encodingFormat = bitmapEncodingFormats[format];
				ImageDocumentPaginator imageDocumentPaginator = (ImageDocumentPaginator)documentPaginator;
				List<BitmapFrame> frames = new List<BitmapFrame>();
				frames.Add(
					BitmapFrame.Create(
						imageDocumentPaginator.GetBitmap(0),
						null,
						bitmapMetadata,
						null));
				// In this path, only GIF and TIFF receive the remaining pages; other formats keep
				// page 0 alone.
				if (imageDocumentPaginator.PageCount > 1 && (encodingFormat == BitmapEncodingFormat.Gif || encodingFormat == BitmapEncodingFormat.Tiff))
					for (Int32 i = 1, count = imageDocumentPaginator.PageCount; i < count; i++)
						frames.Add(BitmapFrame.Create(imageDocumentPaginator.GetBitmap(i)));

				// The WPF frames are wrapped as a BitmapProcessor decoder, and the callback writes
				// each of its frames in order with the default pixel format. The decoder is
				// disposed once encoding finishes.
				using (BitmapDecoder decoder = WpfBitmapProcessorImpl.CreateDecoder(frames))
					new BitmapProcessor(BitmapProcessor.DefaultImpl).Encode(stream, encodingFormat, decoder,
						(encoder, decoder1) =>
						{
							BitmapDecoder.FrameCollection collection = decoder1.Frames;
							for (Int32 i = 0; i < collection.Count; i++)
								encoder.WriteFrame(collection[i], null, BitmapPixelFormat.Default, null, null);
						});
			}

			public override void WriteMetadata(IDocumentPaginatorProperties metadata)
			{
				// Format indexes this table directly, so it must be between 0 and 5.
				String containerFormat = bitmapMetadataContainerFormats[bitmapSettings.Format];
				if (containerFormat == null)
					return;

				BitmapMetadata bitmapMetadata1 = null;

				String value = metadata.GetStringProperty("Keywords");
				if (!String.IsNullOrEmpty(value))
				{
					bitmapMetadata1 = new BitmapMetadata(containerFormat);
					// Entries are split on commas and semicolons without trimming, so "a;;b" gives
					// "a" and "b", and "a, b" gives "a" and " b".
					bitmapMetadata1.Keywords = new ReadOnlyCollection<String>(value.Split(new []{ ',', ';' }, StringSplitOptions.RemoveEmptyEntries));
				}

				value = metadata.GetStringProperty("Subject");
				if (!String.IsNullOrEmpty(value))
				{
					// The metadata object is created only when at least one of Keywords, Subject
					// or Title has a value.
					if (bitmapMetadata1 == null)
						bitmapMetadata1 = new BitmapMetadata(containerFormat);
					bitmapMetadata1.Subject = value;
				}

				value = metadata.GetStringProperty("Title");
				if (!String.IsNullOrEmpty(value))
				{
					if (bitmapMetadata1 == null)
						bitmapMetadata1 = new BitmapMetadata(containerFormat);
					bitmapMetadata1.Title = value;
				}

				// Assigned even when null, which clears metadata left from a previous call.
				bitmapMetadata = bitmapMetadata1;
			}
		}
	}
}
