/*
 * Turns an HTML image source into PictureData, either by decoding an inline base64 data URI or by
 * reading an external resource through the injected resolver. GetPictureData trims the source and
 * uses the regex match to choose the path. Results read by URI are cached per source string, while
 * embedded images are decoded again on every call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Html;

namespace RalsaLin.Office.Document.Html
{
    internal sealed class HtmlPicturesReader
    {
        public HtmlPicturesReader(IResourceResolver resourceResolver)
        {
            this.resourceResolver = resourceResolver;
        }

        private readonly IResourceResolver resourceResolver;
        /// <summary>
        /// Singleline lets the data group run across line breaks to the end;
        /// "data:image/png;base64,iVBO..." yields format "png".
        /// </summary>
        private static readonly Regex EmbeddedImageRegex = new Regex("data:image/(?<ImageFormatGroup>[\\w]+);base64,(?<ImageDataGroup>.*$)", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.Singleline | RegexOptions.CultureInvariant);
        private const string ImageFormatGroup = "ImageFormatGroup";
        private const string ImageDataGroup = "ImageDataGroup";
        /// <summary>
        /// Keyed by the trimmed source. Entries are never removed, so the cache lasts as long as
        /// the reader.
        /// </summary>
        private readonly IDictionary<string, PictureData> pictures = new Dictionary<string, PictureData>();

        public PictureData? GetPictureData(string src)
        {
            src = src.Trim();
            var embeddedData = EmbeddedImageRegex.Match(src);
            return embeddedData.Success ? GetPictureDataFromBase64(embeddedData) : GetPictureDataFromUri(src);
        }

        private PictureData? GetPictureDataFromUri(string src)
        {
            PictureData pictureData;
            if (!this.pictures.TryGetValue(src, out pictureData))
            {
                var stream = this.resourceResolver.Read(src, "Image");
                // A missing resource is not cached, so a later call with the same source asks the
                // resolver again.
                if (stream == null) return null;
                if (PictureData.TryGetPictureFormat(src, out var format))
                {
                    pictureData = PictureData.Create(stream, format);
                    pictures.Add(src, pictureData);
                }
                else
                {
                    // Without a known extension, Create detects the format from the stream itself;
                    // only the first tuple item is kept.
                    pictureData = PictureData.Create(stream).Item1;
                    pictures.Add(src, pictureData);
                }
            }

            return pictureData;
        }

        private static PictureData? GetPictureDataFromBase64(Match embeddedData)
        {
            var format = embeddedData.Groups[ImageFormatGroup].Value;
            var stream = new MemoryStream(Convert.FromBase64String(HtmlUtility.SafeBase64Decode(embeddedData.Groups[ImageDataGroup].Value)));
            // The declared subtype is tried as an extension first, so "png" becomes ".png"; only
            // if that fails are the decoded bytes sniffed.
            if (!PictureData.TryGetPictureFormatFromExtension("." + format, out var pictureSourceFormat))
            {
                var bitmapEncodingFormat = BitmapDecoder.GetEncodingFormat(stream, out string _);
                if (!bitmapEncodingFormat.TryConvertToImageFormat(out var imageFormat) || !Picture.TryGetPictureFormatFromDataFormat(imageFormat, out pictureSourceFormat))
                {
                    return PictureData.Create(stream).Item1;
                }
            }

            return PictureData.Create(stream, pictureSourceFormat);
        }
    }
}
