// Used by HtmlSaveOptions: writes a document as an HTML page, its pictures embedded or saved beside
// it, or as a web archive (MHTML) holding the page and its pictures.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using System.Xml;
using RalsaLin.Drawing.Imaging;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.Html
{
    internal sealed class HtmlWriter
    {
        private const string Boundary = "----=_NextPart_000_0000_RalsaLin";

        private readonly DocumentModel document;
        private readonly XmlWriter writer;
        private readonly HtmlSaveOptions options;
        private readonly string path;

        public HtmlWriter(DocumentModel document, XmlWriter writer, HtmlSaveOptions options, string path)
        {
            if (writer == null)
                throw new ArgumentNullException("writer");

            this.document = document;
            this.writer = writer;
            this.options = options;
            this.path = path;
        }

        public void Write()
        {
            if (options.HtmlType == HtmlType.Mhtml)
                WriteMhtml();
            else
                WriteHtml();
            writer.Flush();
        }

        /// <summary>
        /// Pictures are embedded as data URIs when asked, or when there is no folder to save them
        /// in (no files folder and no path); otherwise they are saved in the files folder (by
        /// default "name_files" beside the page) and referred to from it.
        /// </summary>
        private void WriteHtml()
        {
            string filesDirectory = options.FilesDirectoryPath;
            if (filesDirectory == null && !string.IsNullOrEmpty(path))
                filesDirectory = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(path)), Path.GetFileNameWithoutExtension(path) + "_files");
            bool embed = options.EmbedImages || filesDirectory == null;
            string srcDirectory = options.FilesDirectorySrcPath
                ?? (options.FilesDirectoryPath != null ? options.FilesDirectoryPath : Path.GetFileName(filesDirectory ?? string.Empty));

            var imageCache = new Dictionary<Stream, HtmlPictureItem>();
            WritePage(new XWriter(writer), item => CombineSource(srcDirectory, item.FileName), imageCache, embed);

            if (!embed && imageCache.Count > 0)
            {
                Directory.CreateDirectory(filesDirectory);
                foreach (HtmlPictureItem item in imageCache.Values)
                    File.WriteAllBytes(Path.Combine(filesDirectory, item.FileName), item.PictureBytes);
            }
        }

        /// <summary>
        /// The page and its pictures as the parts of a multipart/related message; the pictures are
        /// referred to by content id or by content location, as the options say.
        /// </summary>
        private void WriteMhtml()
        {
            var imageCache = new Dictionary<Stream, HtmlPictureItem>();
            byte[] page;
            using (var pageStream = new MemoryStream())
            {
                var settings = new XmlWriterSettings { CloseOutput = false, Encoding = options.Encoding, OmitXmlDeclaration = true };
                using (XmlWriter pageWriter = XmlWriter.Create(pageStream, settings))
                {
                    WritePage(new XWriter(pageWriter), item => options.UseContentIdHeaders ? "cid:" + item.FileName : item.FileName, imageCache, false);
                    pageWriter.Flush();
                }
                page = pageStream.ToArray();
            }

            var message = new StringBuilder();
            message.Append("MIME-Version: 1.0\r\n");
            message.Append("Content-Type: multipart/related; boundary=\"").Append(Boundary).Append("\"; type=\"text/html\"\r\n\r\n");
            message.Append("This is a multi-part message in MIME format.\r\n\r\n");
            AppendPart(message, "text/html; charset=\"" + options.Encoding.WebName + "\"", null, "file:///document.htm", page);
            foreach (HtmlPictureItem item in imageCache.Values)
            {
                string mediaType = BitmapEncodingFormatExtensions.GetMediaType(item.EncodingFormat);
                if (options.UseContentIdHeaders)
                    AppendPart(message, mediaType, item.FileName, null, item.PictureBytes);
                else
                    AppendPart(message, mediaType, null, item.FileName, item.PictureBytes);
            }
            message.Append("--").Append(Boundary).Append("--\r\n");
            writer.WriteRaw(message.ToString());
        }

        private static void AppendPart(StringBuilder message, string contentType, string contentId, string contentLocation, byte[] content)
        {
            message.Append("--").Append(Boundary).Append("\r\n");
            message.Append("Content-Type: ").Append(contentType).Append("\r\n");
            message.Append("Content-Transfer-Encoding: base64\r\n");
            if (contentId != null)
                message.Append("Content-ID: <").Append(contentId).Append(">\r\n");
            if (contentLocation != null)
                message.Append("Content-Location: ").Append(contentLocation).Append("\r\n");
            message.Append("\r\n");
            string base64 = Convert.ToBase64String(content);
            for (int i = 0; i < base64.Length; i += 76)
                message.Append(base64, i, Math.Min(76, base64.Length - i)).Append("\r\n");
            message.Append("\r\n");
        }

        /// <summary>html, head (encoding and title) and body, whose style is the document's default font.</summary>
        private void WritePage(XWriter xWriter, Func<HtmlPictureItem, string> getPictureSrcPath, Dictionary<Stream, HtmlPictureItem> imageCache, bool embedPictures)
        {
            xWriter.WriteStartElement("html");
            xWriter.WriteStartElement("head");
            xWriter.WriteStartElement("meta");
            xWriter.WriteAttribute("http-equiv", "Content-Type");
            xWriter.WriteAttribute("content", "text/html; charset=" + options.Encoding.WebName);
            xWriter.WriteEndElement();
            string title;
            if (document.DocumentProperties.BuiltIn.TryGetValue(BuiltInDocumentProperty.Title, out title) && !string.IsNullOrEmpty(title))
            {
                xWriter.WriteStartElement("title");
                xWriter.WriteContent(title);
                xWriter.WriteEndElement();
            }
            xWriter.WriteEndElement();

            xWriter.WriteStartElement("body");
            if (!options.IgnoreStyles)
            {
                CharacterFormat defaults = document.DefaultCharacterFormat;
                var style = new StringBuilder();
                if (!string.IsNullOrEmpty(defaults.FontName))
                    style.Append("font-family:'").Append(defaults.FontName.Replace("'", string.Empty)).Append("';");
                style.AppendFormat(CultureInfo.InvariantCulture, "font-size:{0}pt;", defaults.Size);
                xWriter.WriteAttribute("style", style.ToString());
            }
            new HtmlDocumentWriter(xWriter, getPictureSrcPath, document, options, imageCache, true, embedPictures).WriteDocument();
            xWriter.WriteEndElement();
            xWriter.WriteEndElement();
            xWriter.Flush();
        }

        private static string CombineSource(string directory, string fileName)
        {
            if (string.IsNullOrEmpty(directory))
                return fileName;
            return directory.TrimEnd('/', '\\').Replace('\\', '/') + "/" + fileName;
        }
    }
}
