/*
 * Resolves resources referenced from an HTML body inside a MIME multipart message by finding the
 * matching content entity among the parent multipart's parts. A requested URI is expanded into
 * candidate URIs. Each candidate is matched by Content-ID when it is a cid: reference and
 * otherwise by Content-Location, and the first hit is returned decoded. When no candidate matches,
 * both the read and the base address are delegated to the fallback resolver.
 */
namespace RalsaLin.Office.Document.Html
{
    using Interop.Office.Html;
    using Interop.Office.Mime;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;

    internal class MimeResourceResolver : IResourceResolver
    {
        private const string CidIdentifier = "cid:";
        private const string ContentLocationHeader = "Content-Location";
        /// <summary>
        /// Last base tried for relative references, used when neither Content-Location nor the base
        /// address resolves them.
        /// </summary>
        private const string FallbackBaseUri = "thismessage:/";
        /// <summary>
        /// Multipart whose non-multipart parts are searched; its Content-Location is the second
        /// base tried for relative URIs.
        /// </summary>
        private readonly MultipartEntity parentEntity;
        /// <summary>
        /// Entity holding the HTML; its Content-Location is the first base tried for relative URIs.
        /// </summary>
        private readonly ContentEntity sourceEntity;
        private readonly IResourceResolver fallbackResourceResolver;
        public MimeResourceResolver(MultipartEntity parentEntity, ContentEntity sourceEntity, IResourceResolver fallbackResourceResolver)
        {
            this.parentEntity = parentEntity;
            this.sourceEntity = sourceEntity;
            this.fallbackResourceResolver = fallbackResourceResolver;
        }
        public Uri BaseAddress
        {
            get { return fallbackResourceResolver.BaseAddress; }
        }
        public MemoryStream Read(string uri, string type)
        {
            ContentEntity contentEntity = null;
            foreach (string resolvedUri in ResolveUris(uri))
            {
                // The Content-ID header is compared without its angle brackets, so "cid:img1"
                // matches a header of "<img1>".
                if (resolvedUri.StartsWith(CidIdentifier))
                {
                    contentEntity = (ContentEntity)parentEntity.Enumerate().FirstOrDefault(c =>
                        !c.IsMultipart &&
                        c.Headers.Contains(HeaderId.ContentId) &&
                        c.Headers[HeaderId.ContentId].Body?.Trim('<', '>') == resolvedUri.Substring(CidIdentifier.Length));
                }

                // Content-Location is checked when the cid lookup found nothing and for every
                // non-cid candidate; it must match the candidate string exactly.
                if (contentEntity == null)
                {
                    contentEntity = (ContentEntity)parentEntity.Enumerate().FirstOrDefault(c =>
                        !c.IsMultipart &&
                        c.Headers.FirstOrDefault(h => h.Name == ContentLocationHeader)?.Body == resolvedUri);
                }

                if (contentEntity != null)
                {
                    // Wrapping the decoded bytes gives the caller a new stream positioned at zero.
                    return new MemoryStream(contentEntity.DecodeContent());
                }
            }

            return fallbackResourceResolver.Read(uri, type);
        }
        /// <summary>
        /// Candidates are yielded lazily in priority order, and Read stops at the first match, so
        /// later bases are only computed when earlier ones fail. A relative URI is combined with
        /// the source entity's Content-Location, then the parent's, then BaseAddress, then
        /// thismessage:/; e.g. "img/a.png" with none of the others present resolves against
        /// thismessage:/.
        /// </summary>
        private IEnumerable<string> ResolveUris(string uri)
        {
            if (uri.StartsWith(CidIdentifier))
            {
                yield return uri;
            }

            if (Uri.TryCreate(uri, UriKind.Absolute, out _))
            {
                yield return uri;
            }

            Uri relativeUri;

            if (Uri.TryCreate(uri, UriKind.Relative, out relativeUri))
            {
                Uri absoluteUri = GetAbsoluteUri(sourceEntity);

                if (absoluteUri != null && Uri.TryCreate(absoluteUri, relativeUri, out var resolved))
                {
                    yield return resolved.ToString();
                }

                absoluteUri = GetAbsoluteUri(parentEntity);

                if (absoluteUri != null && Uri.TryCreate(absoluteUri, relativeUri, out resolved))
                {
                    yield return resolved.ToString();
                }

                if (BaseAddress != null && Uri.TryCreate(BaseAddress, relativeUri, out resolved))
                {
                    yield return resolved.ToString();
                }

                if (Uri.TryCreate(new Uri(FallbackBaseUri), relativeUri, out resolved))
                {
                    yield return resolved.ToString();
                }
            }
        }
        /// <summary>
        /// Returns null when the entity has no Content-Location or its value isn't an absolute URI,
        /// so ResolveUris skips that base.
        /// </summary>
        private Uri GetAbsoluteUri(Entity entity)
        {
            Header header = entity.Headers.FirstOrDefault(h => h.Name == ContentLocationHeader);

            if (header == null)
                return null;

            return Uri.TryCreate(header.Body, UriKind.Absolute, out Uri result) ? result : null;
        }
    }
}
