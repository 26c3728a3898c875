/*
 * Resolves an HTML image source string to PictureData. GetPictureData trims the source and checks
 * whether it is a base64 data URI. If it is, the image is decoded inline. Otherwise the resource
 * is read through the injected resolver and cached per source string, so repeated references to
 * one URI reuse a single PictureData. The format comes from the URI extension or the data URI's
 * format token when recognized, and is otherwise detected from the bytes.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Html;

namespace RalsaLin.Document.Html
{
    internal sealed class HtmlPicturesReader
    {
        private readonly IResourceResolver resourceResolver;
        /// <summary>
        /// The format group takes only word characters, e.g. "png" from
        /// "data:image/png;base64,...". The data group runs from after "base64," to the end of
        /// input, and Singleline lets it span newlines.
        /// </summary>
        static readonly Regex EmbeddedImageRegex = new Regex(@"data:image/(?<ImageFormatGroup>[\w]+);base64,(?<ImageDataGroup>.*$)", RegexOptions.IgnoreCase | RegexOptions.Compiled | RegexOptions.Singleline | RegexOptions.CultureInvariant);
        const string ImageFormatGroup = "ImageFormatGroup";
        const string ImageDataGroup = "ImageDataGroup";
        /// <summary>
        /// Keyed by the trimmed src. Only resolver-read images are stored; embedded data is decoded
        /// again on every call.
        /// </summary>
        private readonly IDictionary<string, PictureData> pictures = new Dictionary<string, PictureData>();

        public HtmlPicturesReader(IResourceResolver resourceResolver)
        {
            this.resourceResolver = resourceResolver;
        }

        public PictureData? GetPictureData(string src)
        {
            // Trimming first lets padded variants share one cache key and lets the regex match.
            src = src.Trim();
            Match embeddedData = EmbeddedImageRegex.Match(src);
            if (embeddedData.Success)
                return GetPictureDataFromBase64(embeddedData);
            return GetPictureDataFromUri(src);
        }

        private PictureData? GetPictureDataFromUri(string src)
        {
            PictureData pictureData;
            if (!pictures.TryGetValue(src, out pictureData))
            {
                PictureFormat pictureFormat;
                var stream = resourceResolver.Read(src, "Image");
                // A missing resource returns null without caching, so a later call asks the
                // resolver again.
                if (stream == null)
                    return null;
                if (PictureData.TryGetPictureFormat(src, out pictureFormat))
                {
                    pictures.Add(src, pictureData = PictureData.Create(stream, pictureFormat));
                }
                else
                {
                    pictures.Add(src, pictureData = PictureData.Create(stream).Item1);
                }
            }
            return pictureData;
        }

        private static PictureData? GetPictureDataFromBase64(Match embeddedData)
        {
            string pictureFormatString = embeddedData.Groups[ImageFormatGroup].Value;
            // If the text is not valid base64 after SafeBase64Decode, Convert.FromBase64String
            // throws FormatException.
            var stream = new MemoryStream(Convert.FromBase64String(HtmlUtility.SafeBase64Decode(embeddedData.Groups[ImageDataGroup].Value)));
            PictureFormat pictureFormat;
            // Пытаемся для оптимизации скорректировать формат массива в стриме, значением из строки
            if (!PictureData.TryGetPictureFormatFromExtension("." + pictureFormatString, out pictureFormat))
            {
                ImageFormat imageFormat;
                // Если это не удалось, определяем формат данных с помощью специальных decoder-ов
                string _;
                if (!BitmapEncodingFormatExtensions.TryConvertToImageFormat(BitmapDecoder.GetEncodingFormat(stream, out _), out imageFormat) ||
                    !Picture.TryGetPictureFormatFromDataFormat(imageFormat, out pictureFormat))
                {
                    // И если это не удалось, то определяем формат данных по самому массиву (минуя информацию из датабиндинга).
                    return PictureData.Create(stream).Item1;
                }
            }
            // Reached when either the extension or the decoder path yielded a format.
            return PictureData.Create(stream, pictureFormat);
        }
    }
}
