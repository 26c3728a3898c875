/*
 * Serves resources referenced from an HTML part of a MIME multipart message by looking them up
 * among the entities of parentEntity. Read takes candidate URIs from ResolveUris in priority
 * order. For a "cid:" candidate it first matches the Content-ID header, and it then tries an exact
 * Content-Location match. The first entity found is decoded into a new MemoryStream. If no
 * candidate matches, the original URI goes to the fallback resolver, which also supplies
 * BaseAddress.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Html;
using RalsaLin.Mime;

namespace RalsaLin.Document.Html
{
    /// <summary>
    /// Resource resolver that resolves resource headers based on the 
    /// "cid:" identifier which is encoded in resource source URI.
    /// </summary>
    internal class MimeResourceResolver: IResourceResolver
    {
        #region Constants

        private const string CidIdentifier = "cid:";
        private const string ContentLocationHeader = "Content-Location";
        /// <summary>
        /// Artificial base used for relative references when no Content-Location or base address
        /// yields a match.
        /// </summary>
        private const string FallbackBaseUri = "thismessage:/";

        #endregion

        #region Private Members

        /// <summary>
        /// Entity whose descendants are searched for resources; its own Content-Location is the
        /// second base for relative URIs.
        /// </summary>
        private readonly MultipartEntity parentEntity;
        /// <summary>
        /// The entity holding the referencing content; its Content-Location is the first base tried
        /// for relative URIs.
        /// </summary>
        private readonly ContentEntity sourceEntity;
        private readonly IResourceResolver fallbackResourceResolver;

        #endregion

        #region Properties

        /// <summary>
        /// Gets base address for resolver
        /// </summary>
        public Uri BaseAddress
        {
            get { return fallbackResourceResolver.BaseAddress; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Constructor from parent entity and containing source
        /// </summary>
        public MimeResourceResolver(MultipartEntity parentEntity, ContentEntity sourceEntity, IResourceResolver fallbackResourceResolver)
        {
            this.parentEntity = parentEntity;
            this.sourceEntity = sourceEntity;
            this.fallbackResourceResolver = fallbackResourceResolver;
        }

        /// <summary>
        /// Read bytes from stream
        /// </summary>
        public MemoryStream Read(string uri, string type)
        {
            // Stays null between loop passes, because any match returns immediately.
            ContentEntity resourceEntity = null;

            foreach(var resolvedUri in ResolveUris(uri))
            {
                // check embedded resources
                if(resolvedUri.StartsWith(CidIdentifier))
                {
                    // A Content-ID header matches when its body, with angle brackets trimmed,
                    // equals the text after "cid:"; for example, "cid:img1@x" matches "<img1@x>".
                    // Multipart entities are skipped.
                    resourceEntity = (ContentEntity)parentEntity
                        .Enumerate()
                        .FirstOrDefault(c => !c.IsMultipart &&
                                             c.Headers.Contains(HeaderId.ContentId) &&
                                             c.Headers[HeaderId.ContentId].Body?.Trim('<','>') == resolvedUri.Substring(CidIdentifier.Length));
                }

                // check remote resouces
                if(resourceEntity == null)
                {

                    // Runs for every candidate that has no Content-ID match yet, cid ones
                    // included, and compares the Content-Location header body as an exact string.
                    resourceEntity = (ContentEntity)parentEntity
                        .Enumerate()
                        .FirstOrDefault(c => !c.IsMultipart &&
                                             c.Headers.FirstOrDefault(h => h.Name == ContentLocationHeader)?.Body == resolvedUri);
                }

                // resource found
                if(resourceEntity != null)
                {
                    return new MemoryStream(resourceEntity.DecodeContent());
                }
            }

            // not found
            return fallbackResourceResolver.Read(uri, type);
        }

        /// <summary>
        /// Lazily yields lookup candidates. A "cid:" URI or an absolute URI yields only itself. A
        /// relative URI yields up to four resolutions, in this order: against the source entity's
        /// Content-Location, the parent's, BaseAddress, and finally "thismessage:/". For example,
        /// "a.png" against a base ending in "/dir/page.htm" becomes ".../dir/a.png". A string that
        /// parses as neither form yields nothing, so Read goes straight to the fallback.
        /// </summary>
        private IEnumerable<string> ResolveUris(string uri)
        {
            // uri has already been registered using "cid:" identifier
            if(uri.StartsWith(CidIdentifier))
            {
                yield return uri;
                yield break;
            }

            // uri is an absolute uri
            Uri absoluteUri;
            if(Uri.TryCreate(uri, UriKind.Absolute, out absoluteUri))
            {
                yield return uri;
                yield break;
            }

            Uri relativeUri;
            if(Uri.TryCreate(uri, UriKind.Relative, out relativeUri))
            {
                // https://datatracker.ietf.org/doc/html/rfc2557
                // Resolve using Content-Location header of source entity
                Uri baseUri = GetAbsoluteUri(sourceEntity);
                Uri resolvedUri;
                if(baseUri != null && Uri.TryCreate(baseUri, relativeUri, out resolvedUri))
                {
                    yield return resolvedUri.ToString();
                }

                // https://datatracker.ietf.org/doc/html/rfc2557
                // Resolve using Content-Location header of parent entity
                baseUri = GetAbsoluteUri(parentEntity);
                if(baseUri != null && Uri.TryCreate(baseUri, relativeUri, out resolvedUri))
                {
                    yield return resolvedUri.ToString();
                }

                // Resolve using base address of resolver
                if(BaseAddress != null && Uri.TryCreate(BaseAddress, relativeUri, out resolvedUri))
                {
                    yield return resolvedUri.ToString();
                }

                // https://datatracker.ietf.org/doc/html/rfc2557
                // Fallback: resolve using artificial content location base
                // https://datatracker.ietf.org/doc/html/rfc2557#section-4.4.4
                if(Uri.TryCreate(new Uri(FallbackBaseUri), relativeUri, out resolvedUri))
                {
                    yield return resolvedUri.ToString();
                }
            }
        }

        /// <summary>
        /// Returns the entity's Content-Location only if it parses as an absolute URI; a missing or
        /// relative header gives null, which skips that base in ResolveUris.
        /// </summary>
        private Uri GetAbsoluteUri(Entity entity)
        {
            var contentLocationHeader = entity.Headers.FirstOrDefault(h => h.Name == ContentLocationHeader);

            if(contentLocationHeader == null)
            {
                return null;
            }

            Uri uri;
            if(Uri.TryCreate(contentLocationHeader.Body, UriKind.Absolute, out uri))
            {
                return uri;
            }
            return null;
        }

        #endregion
    }
}
