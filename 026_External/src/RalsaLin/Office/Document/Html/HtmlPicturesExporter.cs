/*
 * Static helpers that classify picture formats for HTML export and produce each picture's file
 * name, extension and bytes. Pictures in fully supported formats keep their original bytes. Others
 * are decoded through DocxPicturesReader and re-encoded as PNG. GetImageFormat maps the model's
 * formats onto System.Drawing image formats.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document;

namespace RalsaLin.Office.Document.Html
{
	internal static class HtmlPicturesExporter
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool IsSupportedFormat(PictureFormat format)
		{
			// The test (uint)(format - X) <= 1 holds only for X and X + 1, because values below X
			// wrap to huge unsigned numbers. This accepts three pairs of adjacent enum values.
			return (uint)(format - PictureFormat.Bmp) <= 1 || (uint)(format - PictureFormat.Png) <= 1 || (uint)(format - PictureFormat.Wmf) <= 1;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool IsFullySupportedFormat(PictureFormat format)
		{
			// The same range test as IsSupportedFormat, but only over its first two pairs.
			return (uint)(format - PictureFormat.Bmp) <= 1 || (uint)(format - PictureFormat.Png) <= 1;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string GetPictureFileName(Picture picture, Dictionary<Stream, HtmlPictureItem> imageCache)
		{
			// The name is the picture id plus the extension from GetPictureFormatExtension; the
			// cache argument is not consulted.
			return picture.Id.ToString() + HtmlPicturesExporter.GetPictureFormatExtension(picture);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static byte[] GetPictureBytes(Picture picture, Dictionary<Stream, HtmlPictureItem> imageCache)
		{
			byte[] buffer;
			// Fully supported formats return the stored image data as is; others are rendered to a
			// System.Drawing image and saved as PNG into a memory buffer.
			if (HtmlPicturesExporter.IsFullySupportedFormat(picture.Format))
			{
				buffer = picture.ImageData;
			}
			else
			{
				System.Drawing.Image image = DocxPicturesReader.Read(picture.ImageData, picture.Format);
				MemoryStream memoryStream = new MemoryStream();
				image.Save(memoryStream, ImageFormat.Png);
				buffer = memoryStream.ToArray();
				memoryStream.Close();
			}
			return buffer;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static string GetPictureFormatExtension(Picture picture)
		{
			// Formats outside IsSupportedFormat always get .png; the rest get a dot plus the
			// converter's name for the format.
			if (!HtmlPicturesExporter.IsSupportedFormat(picture.Format))
			{
				return ".png";
			}
			string result = PictureFormatNameToTypeConverter.ToString((int)picture.Format);
			return "." + result;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public static ImageFormat GetImageFormat(PictureFormat format)
		{
			// Ico maps to Png rather than Icon, and any format without a case falls back to Png.
			switch (format)
			{
			case PictureFormat.Bmp:
				return ImageFormat.Bmp;
			case PictureFormat.Emf:
				return ImageFormat.Emf;
			case PictureFormat.Exif:
				return ImageFormat.Exif;
			case PictureFormat.Gif:
				return ImageFormat.Gif;
			case PictureFormat.Ico:
				return ImageFormat.Png;
			case PictureFormat.Icon:
				return ImageFormat.Icon;
			case PictureFormat.Jpg:
				return ImageFormat.Jpeg;
			case PictureFormat.Png:
				return ImageFormat.Png;
			case PictureFormat.Tif:
				return ImageFormat.Tiff;
			case PictureFormat.Wmf:
				return ImageFormat.Wmf;
			case PictureFormat.Jpeg:
				return ImageFormat.Jpeg;
			case PictureFormat.Tiff:
				return ImageFormat.Tiff;
			default:
				return ImageFormat.Png;
			}
		}
	}
}
