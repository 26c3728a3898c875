/*
 * Wraps a picture for HTML export and decodes its stream lazily into bytes of a web-friendly
 * format on first access to EncodingFormat, PictureBytes or FileName. Metafiles are rasterized to
 * PNG, GIF, JPEG, PNG and SVG are kept, other formats are converted to PNG, and a failure gives
 * Unknown with no bytes. Items are created through the exporter's cache with base names "Image1",
 * "Image2" and so on, and RasterizeSvg can later swap SVG bytes for PNG.
 */
namespace RalsaLin.Document.Html
{
	using System;
	using System.IO;
	using RalsaLin.Drawing.Imaging;
	using RalsaLin.IO;

	internal sealed class HtmlPictureItem
	{
		#region Fields

		/// <summary>
		/// Sentinel that marks the not-yet-decoded state, so decoding runs only on the first
		/// property access.
		/// </summary>
		private static readonly BitmapEncodingFormat uninitializedEncodingFormat = (BitmapEncodingFormat)(-1);

		private readonly Picture picture;

		private readonly String fileName;

		private Byte[] pictureBytes;
		private BitmapEncodingFormat encodingFormat = uninitializedEncodingFormat;

		#endregion

		#region Constructors

		public HtmlPictureItem(Picture picture, String fileName)
		{
			this.picture = picture;
			this.fileName = fileName;
		}

		#endregion

		#region Properties

		public BitmapEncodingFormat EncodingFormat
		{
			get
			{
				if (this.encodingFormat == uninitializedEncodingFormat)
				{
					this.encodingFormat = Initialize(this.picture.PictureStream, out this.pictureBytes);
				}

				return this.encodingFormat;
			}
		}

		public Byte[] PictureBytes
		{
			get
			{
				if (this.encodingFormat == uninitializedEncodingFormat)
				{
					this.encodingFormat = Initialize(this.picture.PictureStream, out this.pictureBytes);
				}

				return this.pictureBytes;
			}
		}

		public String FileName
		{
			get
			{
				// The extension follows the decoded format, so reading this property also triggers
				// decoding.
				return this.fileName + BitmapEncodingFormatExtensions.GetExtension(this.EncodingFormat);
			}
		}

		#endregion

		#region Methods

		private static BitmapEncodingFormat Initialize(Stream stream, out Byte[] data)
		{
			try
			{
				var format = BitmapDecoder.GetEncodingFormat(stream, out _);

				switch (format)
				{
					case BitmapEncodingFormat.Emf:
					case BitmapEncodingFormat.Wmf:
						{
							// A metafile is rasterized at scale 1; a null result yields Unknown
							// with null data.
							stream = BitmapProcessor.Default.RasterizeMetafile(stream, 1d);
							format = stream != null
								? BitmapEncodingFormat.Png
								: BitmapEncodingFormat.Unknown;
						}
						break;
					case BitmapEncodingFormat.Gif:
					case BitmapEncodingFormat.Jpeg:
					case BitmapEncodingFormat.Png:
					case BitmapEncodingFormat.Svg:
						break;
					case BitmapEncodingFormat.Unknown:
						data = null;
						return format;
					default:
						{
							stream = BitmapProcessor.Default.Convert(stream, BitmapEncodingFormat.Png);
							format = BitmapEncodingFormat.Png;
						}       
						break;
				}

				if (stream != null)
				{
					// When the buffer covers the whole array, that array is used directly without
					// a copy; otherwise the bytes are copied.
					if (stream.TryGetBuffer(out var arraySegment) && arraySegment.Offset == 0 && arraySegment.Count == arraySegment.Array.Length)
					{
						data = arraySegment.Array;
					}
					else
					{
						data = stream.ToArray();
					}
				}
				else
				{
					data = null;
				}

				return format;
			}
			catch
			{
				data = null;

				// Any failure in detection or conversion yields Unknown, which makes WritePicture
				// skip the picture.
				return BitmapEncodingFormat.Unknown;
			}
		}

		public Boolean RasterizeSvg()
		{
			using (Stream sourceStream = new MemoryStream())
			{
				// Reads the field, not the property, so decoding must already have filled
				// pictureBytes.
				sourceStream.WriteByteArray(this.pictureBytes);

				sourceStream.Position = 0;
				Stream stream = sourceStream;
				if (External.Rendering.Svg.SvgDocumentFactory.TryRasterizeSvg(sourceStream, ref stream))
				{
					this.encodingFormat = BitmapEncodingFormat.Png;
					var memoryStream = (MemoryStream)stream;
					// Capacity is trimmed to the length so that GetBuffer returns exactly the PNG
					// bytes, with no unused tail.
					if (memoryStream.Capacity != memoryStream.Length)
					{
						memoryStream.Capacity = Convert.ToInt32(memoryStream.Length);
					}

					this.pictureBytes = memoryStream.GetBuffer();

					return true;
				}

				// On failure, the format and bytes stay as they were.
				return false;
			}
		}

		#endregion
	}
}
