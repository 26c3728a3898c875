// Used by ContentEntity, MultipartEntity, EntitySerializer and MimeResourceResolver.
using System.Collections.Generic;
using System.ComponentModel;

namespace RalsaLin.Mime
{
    /// <summary>
    /// A MIME entity: its headers, of which Content-Type is read through a cached structure, and
    /// the source bytes it was read from (written back unchanged when it was signed).
    /// </summary>
    internal abstract class Entity
    {
        private HeaderStructures.ContentType contentType;

        protected Entity()
            : this(new List<Header>())
        {
        }

        protected Entity(IList<Header> headers)
        {
            Headers = new HeaderCollection(headers);
            Headers.Changed += HeadersChangedCore;
        }

        public HeaderCollection Headers { get; }

        internal byte[] SourceData { get; set; }

        internal bool WasOriginallySigned { get; set; }

        internal HeaderStructures.ContentType ContentTypeStructure
        {
            get
            {
                if (contentType == null)
                    contentType = (HeaderStructures.ContentType)Headers.TryGetStructure(HeaderId.ContentType);
                return contentType;
            }
        }

        /// <summary>
        /// An entity without a Content-Type header is text/plain (RFC 2045, 5.2).
        /// </summary>
        public MediaType ContentType => ContentTypeStructure?.MediaType ?? MediaTypes.TextPlain;

        /// <summary>
        /// The multipart entity that holds this one, or null for the root.
        /// </summary>
        public MultipartEntity Parent { get; internal set; }

        internal bool IsSignedOrIsInsideSignedEntity => IsSigned || (Parent != null && Parent.IsSignedOrIsInsideSignedEntity);

        public abstract bool IsMultipart { get; }

        internal abstract bool IsSigned { get; }

        internal abstract bool IsSMIMEAttachedSignature { get; }

        internal abstract bool IsSMIMEDetachedSignature { get; }

        public abstract Entity Clone();

        public abstract Entity Find(MediaType contentType);

        public abstract Entity Find(string topLevelMediaType);

        internal abstract Entity Canonicalize();

        internal abstract IEnumerable<Entity> Enumerate();

        /// <summary>Sets the media type of the Content-Type header, adding the header if there is none.</summary>
        internal void UpdateOrCreateContentType(MediaType value)
        {
            if (ContentTypeStructure != null)
            {
                ContentTypeStructure.MediaType = value;
                return;
            }

            Headers.Add(new Header(HeaderId.ContentType, new HeaderStructures.ContentType(value)));
            contentType = null;
        }

        protected virtual void HeadersChanged(object sender, CollectionChangeEventArgs e)
        {
        }

        private void HeadersChangedCore(object sender, CollectionChangeEventArgs e)
        {
            if (e.Action == CollectionChangeAction.Remove && ((Header)e.Element).Id == HeaderId.ContentType)
                contentType = null;
            HeadersChanged(sender, e);
        }
    }
}
