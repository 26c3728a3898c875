using System;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Media.Imaging;
using System.Drawing.Imaging;
using System.Drawing;

namespace RalsaLin.Document
{
	using External.Collections;
	using External.Utils;

	/// <summary>
	/// Represents a picture.
	/// </summary>
	internal partial struct PictureData
	{
		/// <summary>
		/// Gets a picture stream.
		/// </summary>
		public MemoryStream Stream { get; private set; }

		/// <summary>
		/// Gets format of a picture.
		/// </summary>
		public PictureFormat Format { get; private set; }

		/// <summary>
		/// Initializes a new instance of <see cref="PictureData"/> class.
		/// </summary>
		/// <param name="pictureStream">Picture Stream</param>
		/// <param name="format">Picture format.</param>
		private PictureData(MemoryStream pictureStream, PictureFormat format)
			: this()
		{
			this.Stream = pictureStream;
			this.Format = format;
		}

		/// <summary>
		/// Create the instance of <see cref="PictureData"/>.
		/// </summary>
		/// <param name="pictureStream">Picture Stream</param>
		/// <param name="format">Picture Format</param>
		/// <returns><see cref="PictureData"/> created by using stream and picture format.</returns>
		public static PictureData Create(MemoryStream pictureStream, PictureFormat format)
		{
			return new PictureData(pictureStream, format);
		}

		/// <summary>
		/// Create the instance of <see cref="PictureData"/>.
		/// </summary>
		/// <param name="pictureStream">Picture Stream</param>
		/// <param name="format">Picture Format</param>
		/// <returns><see cref="PictureData"/> created by using stream and picture format.</returns>
		public static PictureData Create(Stream pictureStream, PictureFormat format)
		{
			// chekc null
			TorlavoHelper.AssertNotNull(pictureStream, "pictureStream");

			MemoryStream memoryStream;

			// A caller's MemoryStream is used as is, without a copy and without resetting its
			// position.
			if (pictureStream is MemoryStream)
			{
				memoryStream = pictureStream as MemoryStream;
			}
			else
			{
				memoryStream = new MemoryStream();

				// Other streams are copied in 10 KB chunks from their current position to the end.
				const int BufferSize = 10 * 1024;

				byte[] buffer = BufferPool.Acquire(BufferSize);

				int n;

				while ((n = pictureStream.Read(buffer, 0, buffer.Length)) > 0)
				{
					memoryStream.Write(buffer, 0, n);
				}

				// The buffer goes back to the pool only after a normal copy; if Read or Write
				// throws, it is not released.
				BufferPool.Release(buffer);
				// The copy is rewound so readers start at its first byte.
				memoryStream.Position = 0;
			}

			return new PictureData(memoryStream, format);
		}

		/// <summary>
		/// Create the instance of <see cref="PictureData"/>.
		/// </summary>
		/// <param name="picturePath">Path to open picture</param>
		/// <returns><see cref="PictureData"/> created by using stream and picture format.</returns>
		public static PictureData Create(string picturePath)
		{
			// This overload passes a null stream, so the picture is always read from the path.
			return Create(picturePath, null).Item1;
		}

		/// <summary>
		/// Create the instance of <see cref="PictureData"/>
		/// and get the pixel size of picture.
		/// </summary>
		/// <param name="picturePath">Path to open picture</param>
		/// <param name="pictureStream">Picture stream.</param>
		/// <returns><see cref="PictureData"/> created by using stream and picture format.</returns>
		public static External.Tuple<PictureData, Size> Create(string picturePath, Stream pictureStream)
		{
			PictureFormat format = GetPictureFormat(picturePath);

			External.Tuple<MemoryStream, Size> tuple = null;

			// The format comes only from the file extension; metafiles skip the bitmap decoding
			// used for other formats.
			if (format == PictureFormat.Wmf || format == PictureFormat.Emf)
			{
				tuple = GetStreamFromBinaryFile(
					picturePath,
					commitBmpFile: delegate(BinaryReader bmpReader)
					{
						return GetStreamFromMetafile(bmpReader, picturePath);
					});
			}
			else
			{
				tuple = GetStreamFromBinaryFile(
					picturePath,
					commitBmpFile: delegate(BinaryReader bmpReader)
					{
						// The bitmap is decoded from a clone of the stream, and OnLoad reads all
						// pixels before the clone is disposed.
						using (var bitmapStream = bmpReader.BaseStream.CloneViaStream())
						{
							// Get picture type by decoding the picture.
							BitmapFrame bitmapFrame = BitmapDecoder.Create(bitmapStream, BitmapCreateOptions.None, BitmapCacheOption.OnLoad).Frames[0];
							// The pixel size is taken from the first frame only.
							return External.Tuple.Create(GetStreamFromBitmapFrame(bitmapFrame), new Size((int)bitmapFrame.PixelWidth, (int)bitmapFrame.PixelHeight));
						}
					});
			}

			return External.Tuple.Create(PictureData.Create(tuple.Item1, format), tuple.Item2);
		}

		/// <summary>
		/// Creates the <see cref="PictureData"/> instance from picture path or picture stream.
		/// </summary>
		/// <param name="picturePath">Path of the picture.</param>
		/// <param name="pictureStream">Stream of the picture.</param>
		/// <returns>Created instance of <see cref="PictureData"/>.</returns>
		public static PictureData CreateFromPathOrStream(string picturePath, Stream pictureStream)
		{
			// With no path, the stream is treated as JPEG no matter what it holds.
			return string.IsNullOrEmpty(picturePath) ? PictureData.Create(pictureStream, PictureFormat.Jpeg) : PictureData.Create(picturePath, pictureStream).Item1;
		}

		/// <summary>
		/// Get picture type from image path.
		/// </summary>
		/// <param name="picturePath">Picture path.</param>
		/// <returns>Picture type.</returns>
		/// <exception cref="NotSupportedException">
		/// Picture format is not supported.
		/// </exception>
		private static PictureFormat GetPictureFormat(string picturePath)
		{
			TorlavoHelper.AssertNotNull(picturePath, "picturePath");

			PictureFormat format;

			if (!TryGetPictureFormat(picturePath, out format))
			{
				// The null check above has already run, so an empty path gives the generic
				// message.
				throw new NotSupportedException(String.IsNullOrEmpty(picturePath) ? "Picture format is not supported." : SR.GetString(SR.ImageNotValidOrUnsupported, picturePath));
			}

			return format;
		}

		/// <summary>
		/// Try to get picture type from image path.
		/// </summary>
		/// <param name="picturePath">Picture path.</param>
		/// <param name="format">Picture type.</param>
		/// <returns>True if it succeeds; otherwise false.</returns>
		public static bool TryGetPictureFormat(string picturePath, out PictureFormat format)
		{
			if (String.IsNullOrEmpty(picturePath))
			{
				// A null or empty path counts as JPEG and is reported as success.
				format = PictureFormat.Jpeg; // default value
				return true;
			}

			return TryGetPictureFormatFromExtension(Path.GetExtension(picturePath), out format);
		}

		/// <summary>
		/// Try to get PictureFormat with extension.
		/// </summary>
		/// <param name="extension">Extension of the picture.</param>
		/// <param name="format">Picture type.</param>
		/// <returns>True if it succeeds; otherwise false.</returns>
		public static bool TryGetPictureFormatFromExtension(string extension, out PictureFormat format)
		{
			// Matching ignores case because the extension is upper-cased; an extension missing
			// from the list gives false and JPEG.
			switch (extension.ToUpperInvariant())
			{
				case ExtensionJpeg1:
				case ExtensionJpeg2:
					format = PictureFormat.Jpeg;
					return true;

				case ExtensionGif:
					format = PictureFormat.Gif;
					return true;

				case ExtensionPng:
					format = PictureFormat.Png;
					return true;

				case ExtensionTiff1:
				case ExtensionTiff2:
					format = PictureFormat.Tiff;
					return true;

				case ExtensionWmf:
					format = PictureFormat.Wmf;
					return true;

				case ExtensionEmf:
					format = PictureFormat.Emf;
					return true;
			}

			format = PictureFormat.Jpeg;
			return false;
		}

		/// <summary>
		/// Get picture extension from PictureFormat.
		/// </summary>
		/// <param name="format">Picture type.</param>
		/// <returns>Extension of the picture.</returns>
		public static string GetPictureExtension(PictureFormat format)
		{
			switch (format)
			{
				case PictureFormat.Jpeg: return ExtensionJpeg1;
				case PictureFormat.Gif: return ExtensionGif;
				case PictureFormat.Png: return ExtensionPng;
				// Formats that have two extensions map back to the first one.
				case PictureFormat.Tiff: return ExtensionTiff1;
				case PictureFormat.Wmf: return ExtensionWmf;
				case PictureFormat.Emf: return ExtensionEmf;
			}

			// An unknown format fails the assertion and then falls back to the JPEG extension.
			Invariant.Assert(false, "Unknown Picture Format");
			return ExtensionJpeg1;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly IDictionary<ImageFormat, PictureFormat> pictureFormatMap =
			new Dictionary<ImageFormat, PictureFormat>()
				{
					{ ImageFormat.Jpeg, PictureFormat.Jpeg },
					{ ImageFormat.Gif, PictureFormat.Gif },
					{ ImageFormat.Png, PictureFormat.Png },
					{ ImageFormat.Tiff, PictureFormat.Tiff },
					{ ImageFormat.Emf, PictureFormat.Emf },
					{ ImageFormat.Wmf, PictureFormat.Wmf }
				};
	}
}
