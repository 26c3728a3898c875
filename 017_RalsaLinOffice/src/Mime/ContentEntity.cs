/*
 * Represents a single MIME part that is not multipart and keeps its body in transfer-encoded form,
 * with some headers exposed through lazily cached structure objects. The transfer encoding and
 * charset come from the Content-Transfer-Encoding and Content-Type headers. When those headers are
 * missing, they default to 7bit and ASCII. Changing either value through its setter decodes the
 * body under the old value, rewrites the header, and then encodes the body again under the new
 * value. Canonicalize builds a copy that keeps only the MIME headers and moves text to
 * quoted-printable and everything else to Base64.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.Office.Mime.HeaderStructures;
using RalsaLin.Office.IO;
using System.ComponentModel;
using RalsaLin.Office.Mime.Serialization;
using System.IO;

namespace RalsaLin.Office.Mime
{
    internal sealed class ContentEntity : Entity
    {
        /// <summary>
        /// Body bytes in their transfer-encoded form. The constructors and Encode methods store
        /// null instead of an empty input.
        /// </summary>
        byte[] content;

        /// <summary>
        /// Cached header structures. Each stays null until a getter or Update method looks it up,
        /// and goes back to null when its header is removed.
        /// </summary>
        ContentTransferEncoding contentEncoding;
        ContentDisposition contentDisposition;
        Id contentId;

        /// <summary>
        /// Stores the bytes as given, without transfer-encoding them. An empty array leaves the
        /// body null.
        /// </summary>
        internal ContentEntity(MediaType contentType, byte[] content)
            : this(contentType)
        {
            if (content != null && content.Length > 0)
                this.content = content;
        }

        /// <summary>
        /// Rejects any multipart top-level type, because a content entity holds bytes rather than
        /// child entities.
        /// </summary>
        internal ContentEntity(MediaType contentType)
        {
            if (contentType.TopLevelType == MediaTypes.Multipart.TopLevelType)
                throw new ArgumentException("Content entity cannot be multipart.");

            UpdateOrCreateContentType(contentType);
        }

        /// <summary>
        /// Used by Clone and Canonicalize to take an existing header list as is, together with the
        /// already encoded body.
        /// </summary>
        internal ContentEntity(IList<Header> headers, byte[] content)
            : base(headers)
        {
            if (content != null && content.Length > 0)
                this.content = content;
        }

        /// <summary>
        /// The transfer-encoding header is set first without re-encoding, since there is no body
        /// yet, and then the bytes are encoded under it. The charset is only recorded, not applied,
        /// because the bytes are already in their character form. A null charset leaves the ASCII
        /// default in place.
        /// </summary>
        public ContentEntity(MediaType contentType, byte[] content, TransferEncodingType encoding, Encoding charset)
            : this(contentType)
        {
            EncodeContent(content, encoding);

            if (charset != null)
                UpdateCharset(charset, false);
        }

        public ContentEntity(MediaType contentType, Stream content, TransferEncodingType encoding, Encoding charset)
            : this(contentType, StreamHelper.ReadAll(content).ToArray(), encoding, charset)
        {
        }

        public override bool IsMultipart
        {
            get { return false; }
        }

        internal override bool IsSigned
        {
            get { return this.IsSMIMEAttachedSignature; }
        }

        internal override bool IsSMIMEAttachedSignature
        {
            get
            {
                // && binds tighter than ||, so this is true for application/pkcs7-mime named
                // smime.p7m or for an attachment whose file name is smime.p7m. The comparisons are
                // case-sensitive, and a missing header counts as no match.
                return ContentTypeStructure?.MediaType == MediaTypes.ApplicationPKCS7Mime &&
                    ContentTypeStructure?.Name == "smime.p7m" ||
                    ContentDispositionStructure?.DispositionType == "attachment" &&
                    ContentDispositionStructure?.FileName == "smime.p7m";
            }
        }

        internal override bool IsSMIMEDetachedSignature
        {
            get
            {
                // Same shape as the attached test, using application/pkcs7-signature and
                // smime.p7s.
                return ContentTypeStructure?.MediaType == MediaTypes.ApplicationPKCS7Signature &&
                    ContentTypeStructure?.Name == "smime.p7s" ||
                    ContentDispositionStructure?.DispositionType == "attachment" &&
                    ContentDispositionStructure?.FileName == "smime.p7s";
            }
        }

        internal ContentDisposition ContentDispositionStructure
        {
            get
            {
                // A null lookup result is not cached, so a missing header is searched for again on
                // every read until one exists.
                if (contentDisposition == null)
                    contentDisposition =
                        (ContentDisposition) Headers.TryGetStructure(HeaderId.ContentDisposition);

                return contentDisposition;
            }
        }

        internal Id ContentIdStructure
        {
            get
            {
                if (contentId == null)
                    contentId =
                        (Id) Headers.TryGetStructure(HeaderId.ContentId);

                return contentId;
            }
        }

        internal ContentTransferEncoding ContentTransferEncodingStructure
        {
            get
            {
                if (contentEncoding == null)
                    contentEncoding =
                        (ContentTransferEncoding) Headers.TryGetStructure(HeaderId.ContentTransferEncoding);

                return contentEncoding;
            }
        }

        /// <summary>
        /// Returns the stored encoded array itself. DecodeContent or DecodeText give the payload.
        /// </summary>
        public byte[] Content
        {
            get { return content; }
        }

        public TransferEncodingType TransferEncoding
        {
            get
            {
                return ContentTransferEncodingStructure == null ?
                    TransferEncodingType.SevenBit : ContentTransferEncodingStructure.Value;
            }
            // Setting re-encodes the current body. For example, switching from 7bit to Base64
            // decodes the stored bytes as 7bit and stores their Base64 form.
            set { UpdateTransferEncoding(value, true); }
        }

        public Encoding Charset
        {
            get
            {
                return ContentTypeStructure == null || ContentTypeStructure.Charset == null ?
                    Encoding.ASCII : ContentTypeStructure.Charset;
            }
            set { UpdateCharset(value, true); }
        }

        public string Disposition
        {
            get { return ContentDispositionStructure == null ? null : ContentDispositionStructure.DispositionType; }
            set { UpdateContentDisposition(value); }
        }

        /// <summary>
        /// Only removals need handling. Clearing the cache makes the next getter look the header up
        /// again instead of returning the removed object.
        /// </summary>
        protected override void HeadersChanged(object sender, CollectionChangeEventArgs e)
        {
            if (e.Action != CollectionChangeAction.Remove)
                return;

            switch (((Header) e.Element).Id)
            {
                case HeaderId.ContentTransferEncoding:
                    contentEncoding = null;
                    break;

                case HeaderId.ContentDisposition:
                    contentDisposition = null;
                    break;

                case HeaderId.ContentId:
                    contentId = null;
                    break;
            }
        }

        internal void UpdateTransferEncoding(TransferEncodingType value, bool reencode)
        {
            if (TransferEncoding == value)
                return;

            // The body is decoded while the header still names the old encoding, because
            // DecodeContent reads TransferEncoding. When reencode is false, only the header
            // changes, which suits callers that replace the body right after.
            var decoded = reencode ? DecodeContent() : null;

            if (contentEncoding == null)
                contentEncoding = (ContentTransferEncoding) Headers.TryGetStructure(HeaderId.ContentTransferEncoding);

            // A new header is added only when neither the cache nor the header list has a
            // structure. Otherwise the existing structure is changed in place.
            if (contentEncoding == null)
            {
                contentEncoding = new ContentTransferEncoding(value);
                Headers.Add(new Header(HeaderId.ContentTransferEncoding, contentEncoding));
            }
            else contentEncoding.Value = value;

            // decoded is null when reencode was false or when there is no body, and in both cases
            // nothing is re-encoded.
            if (decoded != null)
                EncodeContent(decoded);
        }

        internal void UpdateCharset(Encoding value, bool reencode)
        {
            // Null maps to ASCII, the same value the Charset getter reports when none is set. So
            // passing null to an entity without a charset returns early.
            if (value == null)
                value = Encoding.ASCII;

            if (Charset.Equals(value))
                return;

            // Text is read with the old charset before the header changes. For example, going from
            // ISO-8859-1 to UTF-8, byte 0xE9 is read as 'é' and written back as 0xC3 0xA9.
            var text = reencode ? DecodeText() : null;

            // A charset lives in the Content-Type header, so an entity without one becomes
            // text/plain.
            if (ContentTypeStructure == null)
                UpdateOrCreateContentType(MediaTypes.TextPlain);

            ContentTypeStructure.Charset = value;

            if (text != null)
                EncodeText(text);
        }

        internal void UpdateContentDisposition(ContentDispositionType value)
        {
            UpdateContentDisposition(value.ToText());
        }

        internal void UpdateContentDisposition(String value)
        {
            // Null and empty both mean no disposition and remove the header. Any other value is
            // written into a new header or set on the existing structure.
            if (String.IsNullOrEmpty(value))
            {
                if (ContentDispositionStructure != null)
                    Headers.Remove(HeaderId.ContentDisposition);
            }
            else if (ContentDispositionStructure == null)
            {
                contentDisposition = new ContentDisposition(value);
                Headers.Add(new Header(HeaderId.ContentDisposition, contentDisposition));
            }
            else
                ContentDispositionStructure.DispositionType = value;
        }

        internal void UpdateContentId(String value)
        {
            // Unlike the disposition, only null removes the header. An empty string is stored as a
            // Content-ID value.
            if (value == null)
            {
                if (ContentIdStructure != null)
                    Headers.Remove(HeaderId.ContentId);
            }
            else if (ContentIdStructure == null)
            {
                contentId = new Id(value, false);
                Headers.Add(new Header(HeaderId.ContentId, contentId));
            }
            else
                ContentIdStructure.Value = value;
        }

        internal byte[] DecodeContent()
        {
            if (content == null)
                return null;

            // The class name is qualified because this class's TransferEncoding property would
            // otherwise hide it.
            var encoding = Serialization.TransferEncoding.GetEncoding(TransferEncoding);

            using (var buffer = new MemoryStream())
            using (Reader reader = new ListReader(content))
            {
                encoding.Decode(reader, buffer);
                return buffer.ToArray();
            }
        }

        internal void EncodeContent(byte[] content, TransferEncodingType encoding)
        {
            // The header switches without re-encoding because the old body is overwritten next.
            UpdateTransferEncoding(encoding, false);
            EncodeContent(content);
        }

        internal void EncodeContent(byte[] content)
        {
            // A null or empty input clears the body instead of storing an encoded empty array.
            if (content == null || content.Length == 0)
            {
                this.content = null;
                return;
            }

            var encoding = Serialization.TransferEncoding.GetEncoding(TransferEncoding);

            using (Reader reader = new ListReader(content))
            using (var buffer = new MemoryStream())
            {
                encoding.Encode(reader, buffer);
                this.content = buffer.ToArray();
            }
        }

        internal string DecodeText()
        {
            // Charset is applied to the transfer-decoded bytes. With no body the result is null,
            // not an empty string.
            return content == null ? null : Charset.GetString(DecodeContent());
        }

        internal void EncodeText(string text, Encoding charset, TransferEncodingType encoding)
        {
            // Both headers are set without re-encoding because the body is replaced right after,
            // and EncodeText then uses the new values.
            UpdateTransferEncoding(encoding, false);
            UpdateCharset(charset, false);
            EncodeText(text);
        }

        internal void EncodeText(string text, Encoding charset)
        {
            UpdateCharset(charset, false);
            EncodeText(text);
        }

        internal void EncodeText(string text)
        {
            // Empty text clears the body. Otherwise the text becomes bytes through Charset and is
            // then transfer-encoded.
            if (String.IsNullOrEmpty(text))
            {
                content = null;
                return;
            }

            EncodeContent(Charset.GetBytes(text));
        }
        
        internal override IEnumerable<Entity> Enumerate()
        {
            yield return this;
        }

        public override Entity Clone()
        {
            // The headers are cloned, but the body array is passed by reference. The clone
            // therefore shares the bytes until either entity stores a new array through an Encode
            // or Update method.
            return new ContentEntity(Headers.Clone(), content)
            {
                SourceData = SourceData,
                WasOriginallySigned = WasOriginallySigned
            };
        }
        
        public override Entity Find(MediaType contentType)
        {
            return ContentType == contentType ? this : null;
        }

        public override Entity Find(String topLevelMediaType)
        {
            // Only the top-level type is compared, ignoring case, so "TEXT" matches a text/html
            // part.
            return ContentType.TopLevelType.Equals(topLevelMediaType, StringComparison.OrdinalIgnoreCase) ? this : null;
        }

        internal override Entity Canonicalize()
        {
            // The body bytes are passed unchanged, so the copy starts in the original transfer
            // encoding and the steps below convert from it.
            var entity = new ContentEntity(Headers.Where(header => header.IsMimeHeader)
                .Select(header => header.Clone()).ToList(), content);

            // Text is made QP-encoded, and ASCII when all its characters are ASCII; everything else
            // is made Base64. The transfer encoding changes first, so the charset step re-encodes under QP.
            if (ContentType.TopLevelType == MediaTypes.Text.TopLevelType)
            {
                entity.UpdateTransferEncoding(TransferEncodingType.QuotedPrintable, true);
                var text = entity.DecodeText();
                // With no body, or with only characters below 128, the text fits ASCII. "héllo"
                // keeps its charset because 'é' is 233.
                if (text == null || text.All(c => c < 128))
                    entity.UpdateCharset(Encoding.ASCII, true);
            }
            else
                entity.UpdateTransferEncoding(TransferEncodingType.Base64, true);
            return entity;
        }
    }
}
