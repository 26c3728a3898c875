// Used by HtmlLoadOptions: a web archive (MHTML) is a MIME message whose HTML part is read as an
// HTML document, its pictures and style sheets taken from the other parts.
using System.IO;
using System.Linq;
using System.Text;
using RalsaLin.Html;
using RalsaLin.Mime;
using RalsaLin.Mime.Serialization;

namespace RalsaLin.Document.Html
{
    internal static class MhtmlReader
    {
        public static DocumentModel Load(Stream stream, string path, HtmlLoadOptions options)
        {
            Entity message = EntitySerializer.DeserializeEntity(stream);
            var multipart = message as MultipartEntity;
            ContentEntity htmlPart = multipart == null
                ? message as ContentEntity
                : multipart.Find(MediaTypes.TextHtml) as ContentEntity;
            if (htmlPart == null)
                throw new InvalidDataException("The web archive holds no HTML part.");

            // Resources that the archive does not hold are read as for an HTML file at the path.
            IResourceResolver resourceResolver = new BasicResourceResolver(HtmlUtility.GetBaseAddress(options.HasBaseAddress ? options.BaseAddress : path));
            if (options.HasResourceLoadingHandler)
                resourceResolver = new LoadingEventResourceResolver(options, resourceResolver);
            if (multipart != null)
                resourceResolver = new MimeResourceResolver(multipart, htmlPart, resourceResolver);

            Encoding encoding = htmlPart.Charset ?? options.Encoding;
            using (var html = new MemoryStream(htmlPart.DecodeContent(), false))
                return HtmlReader.Load(html, resourceResolver, encoding, options.StyleMediaType);
        }
    }
}
