using System;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace RalsaLin.Document
{
	using RalsaLin.Drawing.Imaging;

	/// <summary>
	/// The data of a picture: its bytes and format, and for a linked picture the path of the
	/// external file it stands for (its bytes are then read from that file when asked for).
	/// </summary>
	internal partial struct PictureData
	{
		/// <summary>
		/// Gets a picture stream; null for a linked picture whose file was not read.
		/// </summary>
		public MemoryStream Stream { get; private set; }

		/// <summary>
		/// Gets format of a picture.
		/// </summary>
		public PictureFormat Format { get; private set; }

		/// <summary>
		/// Gets the path or URI of the external file of a linked picture; null for an embedded one.
		/// </summary>
		public string ExternalPath { get; private set; }

		private PictureData(MemoryStream pictureStream, PictureFormat format, string externalPath)
			: this()
		{
			this.Stream = pictureStream;
			this.Format = format;
			this.ExternalPath = externalPath;
		}

		/// <summary>
		/// Create the instance of <see cref="PictureData"/>.
		/// </summary>
		/// <param name="pictureStream">Picture Stream</param>
		/// <param name="format">Picture Format</param>
		/// <returns><see cref="PictureData"/> created by using stream and picture format.</returns>
		public static PictureData Create(MemoryStream pictureStream, PictureFormat format)
		{
			return new PictureData(pictureStream, format, null);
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

			return new PictureData(ToMemoryStream(pictureStream), format, null);
		}

		/// <summary>
		/// Creates the data of a linked picture: only the path of its file is kept, and the file is
		/// read when the picture's bytes are asked for.
		/// </summary>
		/// <param name="picturePath">Path or URI of the external file.</param>
		/// <param name="format">Picture format.</param>
		public static PictureData Create(string picturePath, PictureFormat format)
		{
			return new PictureData(null, format, picturePath);
		}

		/// <summary>
		/// Create the instance of <see cref="PictureData"/> from the file at the path.
		/// </summary>
		/// <param name="picturePath">Path to open picture</param>
		/// <returns><see cref="PictureData"/> created by using stream and picture format.</returns>
		public static PictureData Create(string picturePath)
		{
			return Create(null, picturePath, false, null, false, false, null).Item1;
		}

		/// <summary>
		/// Creates the data from the stream, its format told by its content, and gets the size of the
		/// picture.
		/// </summary>
		public static Tuple<PictureData, Size> Create(Stream pictureStream)
		{
			return Create(pictureStream, null, false, null, true, true, null);
		}

		/// <summary>
		/// Creates the data from the stream, or from the file at the path when there is no stream.
		/// </summary>
		/// <param name="pictureStream">Picture stream, or null to read the file at <paramref name="picturePath"/>.</param>
		/// <param name="picturePath">Path of the picture; its extension tells the format unless <paramref name="detectFormat"/> is set.</param>
		/// <param name="linkToFile">Whether the data keeps <paramref name="picturePath"/> as the external file it is linked to.</param>
		/// <param name="pictureBasePath">The folder a relative <paramref name="picturePath"/> is taken from.</param>
		/// <param name="calculateSize">Whether the size of the picture is read (otherwise the size returned is empty).</param>
		/// <param name="detectFormat">Whether the format is told by the content first, before the extension.</param>
		/// <param name="format">The format, when the caller knows it.</param>
		/// <returns>The data and the size of the picture in points.</returns>
		public static Tuple<PictureData, Size> Create(Stream pictureStream, string picturePath, bool linkToFile, string pictureBasePath, bool calculateSize, bool detectFormat, PictureFormat? format)
		{
			string fullPath = string.IsNullOrEmpty(picturePath) ? picturePath : GetFullExternalPath(picturePath, pictureBasePath);

			MemoryStream memoryStream;
			if (pictureStream != null)
			{
				memoryStream = ToMemoryStream(pictureStream);
			}
			else
			{
				TorlavoHelper.AssertNotNull(picturePath, "picturePath");
				memoryStream = ReadFile(fullPath);
			}

			PictureFormat pictureFormat;
			bool hasPath = !string.IsNullOrEmpty(picturePath);
			if (format.HasValue)
				pictureFormat = format.Value;
			else if (hasPath && !detectFormat && TryGetPictureFormat(picturePath, out pictureFormat))
			{
			}
			else if (TryGetPictureFormatFromContent(ref memoryStream, out pictureFormat))
			{
			}
			else if (hasPath && TryGetPictureFormat(picturePath, out pictureFormat))
			{
			}
			else
			{
				throw new NotSupportedException(hasPath ? "Image '" + picturePath + "' is not valid or its format is not supported." : "Picture format is not supported.");
			}

			var data = new PictureData(memoryStream, pictureFormat, linkToFile ? picturePath : null);
			return Tuple.Create(data, calculateSize ? data.GetSizeFromStream() : default(Size));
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
			return string.IsNullOrEmpty(picturePath) ? PictureData.Create(pictureStream, PictureFormat.Jpeg) : PictureData.Create(pictureStream, picturePath, false, null, false, false, null).Item1;
		}

		/// <summary>
		/// The full path of an external picture: a file URI becomes its local path, a relative path
		/// is taken from <paramref name="basePath"/>, anything else is returned as it is.
		/// </summary>
		public static string GetFullExternalPath(string path, string basePath)
		{
			if (string.IsNullOrEmpty(path))
				return path;

			Uri uri;
			if (Uri.TryCreate(path, UriKind.Absolute, out uri))
				return uri.IsFile ? uri.LocalPath : path;

			if (System.IO.Path.IsPathRooted(path) || string.IsNullOrEmpty(basePath))
				return path;

			return System.IO.Path.Combine(basePath, path);
		}

		/// <summary>
		/// The bytes of the picture: its stream, or for a linked picture the content of its file
		/// (null when the file cannot be read).
		/// </summary>
		public MemoryStream GetStream()
		{
			if (this.Stream != null || string.IsNullOrEmpty(this.ExternalPath))
				return this.Stream;

			try
			{
				return ReadFile(GetFullExternalPath(this.ExternalPath, null));
			}
			catch (IOException)
			{
				return null;
			}
			catch (UnauthorizedAccessException)
			{
				return null;
			}
			catch (NotSupportedException)
			{
				return null;
			}
		}

		/// <summary>
		/// The size of the picture in points, from its pixel size and resolution (96 DPI when the
		/// picture names none); an empty size when the data cannot be decoded.
		/// </summary>
		public Size GetSizeFromStream()
		{
			MemoryStream stream = GetStream();
			if (stream == null || stream.Length == 0)
				return default(Size);

			long position = stream.Position;
			try
			{
				stream.Position = 0;
				if (this.Format == PictureFormat.Svg)
				{
					var svgDocument = Svg.SvgDocument.Open<Svg.SvgDocument>(stream);
					var dimensions = svgDocument.GetDimensions();
					// SVG user units are CSS pixels, 96 to the inch.
					return new Size(dimensions.Width * 72d / 96d, dimensions.Height * 72d / 96d);
				}

				using (var image = System.Drawing.Image.FromStream(stream, false, false))
				{
					double dpiX = image.HorizontalResolution > 0 ? image.HorizontalResolution : 96;
					double dpiY = image.VerticalResolution > 0 ? image.VerticalResolution : 96;
					return new Size(image.Width * 72d / dpiX, image.Height * 72d / dpiY);
				}
			}
			catch (Exception e) when (e is ArgumentException || e is ExternalException || e is OutOfMemoryException || e is System.Xml.XmlException || e is InvalidOperationException)
			{
				return default(Size);
			}
			finally
			{
				stream.Position = position;
			}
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

			string extension;
			try
			{
				extension = System.IO.Path.GetExtension(picturePath);
			}
			catch (ArgumentException)
			{
				format = PictureFormat.Jpeg;
				return false;
			}

			return TryGetPictureFormatFromExtension(extension, out format);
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
			switch ((extension ?? string.Empty).ToUpperInvariant())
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

				case ExtensionSvg:
					format = PictureFormat.Svg;
					return true;
			}

			format = PictureFormat.Jpeg;
			return false;
		}

		/// <summary>
		/// Get picture extension from PictureFormat.
		/// </summary>
		/// <param name="format">Picture type.</param>
		/// <returns>Extension of the picture, in lower case (e.g. ".png").</returns>
		public static string GetPictureExtension(PictureFormat format)
		{
			switch (format)
			{
				case PictureFormat.Jpeg: return ExtensionJpeg2.ToLowerInvariant();
				case PictureFormat.Gif: return ExtensionGif.ToLowerInvariant();
				case PictureFormat.Png: return ExtensionPng.ToLowerInvariant();
				// Formats that have two extensions map back to the first one.
				case PictureFormat.Tiff: return ExtensionTiff1.ToLowerInvariant();
				case PictureFormat.Wmf: return ExtensionWmf.ToLowerInvariant();
				case PictureFormat.Emf: return ExtensionEmf.ToLowerInvariant();
				case PictureFormat.Svg: return ExtensionSvg.ToLowerInvariant();
			}

			// An unknown format fails the assertion and then falls back to the JPEG extension.
			Debug.Assert(false, "Unknown Picture Format");
			return ExtensionJpeg2.ToLowerInvariant();
		}

		/// <summary>
		/// The picture format of an image format of the imaging module; false for one that a
		/// picture cannot hold as it is (e.g. BMP or icons).
		/// </summary>
		internal static bool TryGetPictureFormatFromImageFormat(ImageFormat imageFormat, out PictureFormat format)
		{
			return pictureFormatMap.TryGetValue(imageFormat, out format);
		}

		/// <summary>
		/// A placeholder for a picture whose data cannot be decoded: a small light grey PNG, a new
		/// stream at each call.
		/// </summary>
		internal static MemoryStream invalidImage => CreatePlaceholder();

		/// <summary>
		/// A placeholder for a picture whose data is missing: a small light grey PNG, a new stream
		/// at each call.
		/// </summary>
		internal static MemoryStream missingImage => CreatePlaceholder();

		private static MemoryStream CreatePlaceholder()
		{
			var stream = new MemoryStream(placeholderPng.Length);
			stream.Write(placeholderPng, 0, placeholderPng.Length);
			stream.Position = 0;
			return stream;
		}

		// Tells the format from the first bytes; BMP, icons and other formats that a picture does
		// not hold are converted to PNG.
		private static bool TryGetPictureFormatFromContent(ref MemoryStream stream, out PictureFormat format)
		{
			string signature;
			BitmapEncodingFormat encodingFormat = BitmapDecoder.GetEncodingFormat(stream, out signature);
			ImageFormat imageFormat;
			if (BitmapEncodingFormatExtensions.TryConvertToImageFormat(encodingFormat, out imageFormat) &&
				TryGetPictureFormatFromImageFormat(imageFormat, out format))
				return true;

			format = PictureFormat.Png;
			if (encodingFormat == BitmapEncodingFormat.Unknown)
				return false;

			try
			{
				long position = stream.Position;
				var png = new MemoryStream();
				using (var image = System.Drawing.Image.FromStream(stream, false, false))
					image.Save(png, System.Drawing.Imaging.ImageFormat.Png);
				stream.Position = position;
				png.Position = 0;
				stream = png;
				return true;
			}
			catch (Exception e) when (e is ArgumentException || e is ExternalException || e is OutOfMemoryException)
			{
				return false;
			}
		}

		private static MemoryStream ToMemoryStream(Stream pictureStream)
		{
			// A caller's MemoryStream is used as is, without a copy and without resetting its
			// position.
			var memoryStream = pictureStream as MemoryStream;
			if (memoryStream != null)
				return memoryStream;

			// Other streams are copied from their current position to the end, and the copy is
			// rewound so readers start at its first byte.
			memoryStream = new MemoryStream();
			pictureStream.CopyTo(memoryStream, 10 * 1024);
			memoryStream.Position = 0;
			return memoryStream;
		}

		private static MemoryStream ReadFile(string path)
		{
			byte[] bytes = File.ReadAllBytes(path);
			var stream = new MemoryStream(bytes.Length);
			stream.Write(bytes, 0, bytes.Length);
			stream.Position = 0;
			return stream;
		}

		private const string ExtensionJpeg1 = ".JPEG";
		private const string ExtensionJpeg2 = ".JPG";
		private const string ExtensionGif = ".GIF";
		private const string ExtensionPng = ".PNG";
		private const string ExtensionTiff1 = ".TIF";
		private const string ExtensionTiff2 = ".TIFF";
		private const string ExtensionWmf = ".WMF";
		private const string ExtensionEmf = ".EMF";
		private const string ExtensionSvg = ".SVG";

		// A 16 x 16 light grey PNG.
		private static readonly byte[] placeholderPng =
		{
			0x89, 0x50, 0x4E, 0x47, 0x0D, 0x0A, 0x1A, 0x0A, 0x00, 0x00, 0x00, 0x0D, 0x49, 0x48, 0x44, 0x52, 0x00, 0x00, 0x00, 0x10,
			0x00, 0x00, 0x00, 0x10, 0x08, 0x02, 0x00, 0x00, 0x00, 0x90, 0x91, 0x68, 0x36, 0x00, 0x00, 0x00, 0x14, 0x49, 0x44, 0x41,
			0x54, 0x78, 0xDA, 0x63, 0xB8, 0x4C, 0x22, 0x60, 0x18, 0xD5, 0x30, 0xAA, 0x61, 0xF8, 0x6A, 0x00, 0x00, 0x83, 0xD7, 0x79,
			0x1F, 0xF5, 0x0B, 0xD1, 0x83, 0x00, 0x00, 0x00, 0x00, 0x49, 0x45, 0x4E, 0x44, 0xAE, 0x42, 0x60, 0x82
		};

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly IDictionary<ImageFormat, PictureFormat> pictureFormatMap =
			new Dictionary<ImageFormat, PictureFormat>()
				{
					{ ImageFormat.Jpeg, PictureFormat.Jpeg },
					{ ImageFormat.Gif, PictureFormat.Gif },
					{ ImageFormat.Png, PictureFormat.Png },
					{ ImageFormat.Tiff, PictureFormat.Tiff },
					{ ImageFormat.Emf, PictureFormat.Emf },
					{ ImageFormat.Wmf, PictureFormat.Wmf },
					{ ImageFormat.Svg, PictureFormat.Svg }
				};
	}
}
