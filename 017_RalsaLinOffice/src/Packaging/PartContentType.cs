/*
 * Pairs a content-type key, either an extension default or a single-part override, with its
 * content type string; both are fixed once constructed.
 */
namespace RalsaLin.Office.Packaging
{
    sealed class PartContentType
    {
        public PartContentTypeKey Key
        {
            get;
            private set;
        }

        public string ContentType
        {
            get;
            private set;
        }

        internal PartContentType(PartContentTypeKey key, string contentType)
        {
            this.Key = key;

            this.ContentType = contentType;
        }

        public override string ToString()
        {
            return this.Key.ToString() + string.Format(null, ", ContentType = {0}", this.ContentType);
        }
    }
}
