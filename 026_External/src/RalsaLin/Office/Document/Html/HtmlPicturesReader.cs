/*
 * Turns an img src value into picture data. data:image URIs with a base64 payload are decoded
 * directly. Any other value is parsed as a URI, resolved against the base path given at
 * construction when relative, checked against the pictures dictionary, and otherwise read from
 * disk only for file-scheme URIs.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document;

namespace RalsaLin.Office.Document.Html
{
	internal sealed class HtmlPicturesReader
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		public HtmlPicturesReader(string basePath)
		{
			this.pictures = new Dictionary<Uri, PictureData>();
			if (basePath != null)
			{
				// With no base path, baseAddress stays null and every relative src resolves to
				// null.
				this.baseAddress = new Uri(basePath);
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private Uri GetUri(string path)
		{
			if (path.StartsWith("www"))
			{
				path = "http://" + path;
			}
			Uri uri;
			if (Uri.TryCreate(path, UriKind.RelativeOrAbsolute, out uri))
			{
				return uri;
			}
			return null;
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public PictureData? GetPictureData(string src)
		{
			// The base64 form is tried first; the URI path is used only when that returns null.
			PictureData? pictureDataFromBase64Src = HtmlPicturesReader.GetPictureDataFromBase64Src(src);
			if (pictureDataFromBase64Src != null)
			{
				return pictureDataFromBase64Src;
			}
			return this.GetPictureDataFromUri(src);
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private PictureData? GetPictureDataFromUri(string src)
		{
			Uri uri = this.GetUri(src);
			if (uri == null)
			{
				return null;
			}
			if (!uri.IsAbsoluteUri)
			{
				if (this.baseAddress == null)
				{
					return null;
				}
				// Relative paths are combined with the base address before the lookup and scheme
				// checks.
				uri = new Uri(this.baseAddress, uri);
			}
			if (this.pictures.ContainsKey(uri))
			{
				return new PictureData?(this.pictures[uri]);
			}
			// Only file URIs are read, through DocxPicturesReader; http and other schemes return
			// null.
			if (uri.Scheme != Uri.UriSchemeFile)
			{
				return null;
			}
			bool flag = false;
			return new PictureData?(DocxPicturesReader.Read(uri.LocalPath, false, out flag));
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		private static PictureData? GetPictureDataFromBase64Src(string src)
		{
			if (!src.StartsWith("data:image/"))
			{
				return null;
			}
			int num = src.IndexOf(";base64,");
			if (num == -1)
			{
				return null;
			}
			// Skips the five characters of data:, so data:image/png;base64,AAAA yields the format
			// text image/png and the payload AAAA.
			string format = src.Substring(5, num - 5);
			src = src.Substring(num + ";base64,".Length);
			PictureFormat pictureFormat = PictureFormatNameToTypeConverter.ToType(format);
			if (pictureFormat == PictureFormat.Unknown)
			{
				return null;
			}
			// Convert.FromBase64String throws a FormatException on a payload that is not valid
			// base64.
			return new PictureData?(new PictureData
			{
				Data = Convert.FromBase64String(src),
				Format = pictureFormat
			});
		}

		private readonly IDictionary<Uri, PictureData> pictures;

		private readonly Uri baseAddress;
	}
}
