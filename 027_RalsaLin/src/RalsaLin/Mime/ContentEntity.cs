/*
 * Represents a single MIME body part that is not multipart. The content field holds bytes already
 * in transfer-encoded form, and the Content-Transfer-Encoding, Content-Disposition and Content-Id
 * header structures are read lazily from Headers and cached in fields. Raw bytes go in through
 * EncodeContent and come out through DecodeContent, both using the transfer encoding currently
 * named in the headers; EncodeText and DecodeText add a charset step on top. With reencode set,
 * changing the transfer encoding or charset decodes the content under the old setting before the
 * header changes and encodes it again afterwards, so the stored bytes are rewritten to match the
 * new headers.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using RalsaLin.IO;
using RalsaLin.Mime.Serialization;

namespace RalsaLin.Mime
{
    internal sealed class ContentEntity : Entity
    {
        /// <summary>
        /// Transfer-encoded body bytes, where null stands for no content: every path here that
        /// receives an empty array or empty text stores null instead.
        /// </summary>
        private byte[] content;
        /// <summary>
        /// Cached header structures, filled on first read by the matching Structure properties and
        /// cleared by HeadersChanged when their header is removed.
        /// </summary>
        private HeaderStructures.ContentTransferEncoding contentEncoding;
        private HeaderStructures.ContentDisposition contentDisposition;
        private HeaderStructures.Id contentId;

        /// <summary>
        /// Stores the given bytes as they are, without encoding them, so they must already be in
        /// the form the headers describe; an empty array is kept as null.
        /// </summary>
        internal ContentEntity(MediaType contentType, byte[] content)
            : this(contentType)
        {
            if (content != null && content.Length != 0)
                this.content = content;
        }

        /// <summary>
        /// Rejects a multipart type because children belong in MultipartEntity; the == comparison
        /// is ordinal and case-sensitive.
        /// </summary>
        internal ContentEntity(MediaType contentType)
        {
            if (contentType.TopLevelType == "multipart")
                throw new ArgumentException("Content entity cannot be multipart.");

            UpdateOrCreateContentType(contentType);
        }

        /// <summary>
        /// Used by Clone and Canonicalize: takes ready-made headers and already-encoded bytes, and
        /// stores the bytes unchanged.
        /// </summary>
        internal ContentEntity(IList<Header> headers, byte[] content)
            : base(headers)
        {
            if (content != null && content.Length != 0)
                this.content = content;
        }

        /// <summary>
        /// The raw bytes are encoded with the requested transfer encoding, but the charset is only
        /// written to Content-Type and the bytes are not converted, since they are taken to be in
        /// that charset already.
        /// </summary>
        public ContentEntity(MediaType contentType, byte[] content, TransferEncodingType encoding, Encoding charset)
            : this(contentType)
        {
            EncodeContent(content, encoding);

            if (charset != null)
                UpdateCharset(charset, false);
        }

        /// <summary>
        /// Reads the whole stream into memory, then continues as the byte-array constructor.
        /// </summary>
        public ContentEntity(MediaType contentType, Stream content, TransferEncodingType encoding, Encoding charset)
            : this(contentType, StreamHelper.ReadAll(content).ToArray(), encoding, charset)
        {
        }

        public override bool IsMultipart => false;

        internal override bool IsSigned => IsSMIMEAttachedSignature;

        /// <summary>
        /// Since &amp;&amp; binds tighter than ||, this is true for either an
        /// application/pkcs7-mime type named smime.p7m or an attachment disposition whose file name
        /// is smime.p7m; the detached check below has the same shape for pkcs7-signature and
        /// smime.p7s.
        /// </summary>
        internal override bool IsSMIMEAttachedSignature
        {
            get
            {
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
                return ContentTypeStructure?.MediaType == MediaTypes.ApplicationPKCS7Signature &&
                    ContentTypeStructure?.Name == "smime.p7s" ||
                    ContentDispositionStructure?.DispositionType == "attachment" &&
                    ContentDispositionStructure?.FileName == "smime.p7s";
            }
        }

        /// <summary>
        /// Null means the header is absent, and in that case the lookup is repeated on each read
        /// until one appears; the two properties below work the same way.
        /// </summary>
        internal HeaderStructures.ContentDisposition ContentDispositionStructure
        {
            get
            {
                if (contentDisposition == null)
                    contentDisposition = (HeaderStructures.ContentDisposition)Headers.TryGetStructure(HeaderId.ContentDisposition);

                return contentDisposition;
            }
        }

        internal HeaderStructures.Id ContentIdStructure
        {
            get
            {
                if (contentId == null)
                    contentId = (HeaderStructures.Id)Headers.TryGetStructure(HeaderId.ContentId);

                return contentId;
            }
        }

        internal HeaderStructures.ContentTransferEncoding ContentTransferEncodingStructure
        {
            get
            {
                if (contentEncoding == null)
                    contentEncoding = (HeaderStructures.ContentTransferEncoding)Headers.TryGetStructure(HeaderId.ContentTransferEncoding);

                return contentEncoding;
            }
        }

        public byte[] Content => content;

        /// <summary>
        /// With no Content-Transfer-Encoding header the content counts as 7bit; setting the value
        /// also re-encodes the stored bytes.
        /// </summary>
        public TransferEncodingType TransferEncoding
        {
            get { return ContentTransferEncodingStructure != null ? ContentTransferEncodingStructure.Value : TransferEncodingType.SevenBit; }
            set { UpdateTransferEncoding(value, true); }
        }

        /// <summary>
        /// Falls back to ASCII when there is no Content-Type or it names no charset; setting the
        /// value re-encodes the text into the new charset.
        /// </summary>
        public Encoding Charset
        {
            get { return ContentTypeStructure == null || ContentTypeStructure.Charset == null ? Encoding.ASCII : ContentTypeStructure.Charset; }
            set { UpdateCharset(value, true); }
        }

        /// <summary>
        /// Setting null or an empty string removes the Content-Disposition header.
        /// </summary>
        public string Disposition
        {
            get { return ContentDispositionStructure == null ? null : ContentDispositionStructure.DispositionType; }
            set { UpdateContentDisposition(value); }
        }

        /// <summary>
        /// Only removals are handled, because otherwise the lazy properties would keep returning
        /// the structure of a header that is gone.
        /// </summary>
        protected override void HeadersChanged(object sender, System.ComponentModel.CollectionChangeEventArgs e)
        {
            if (e.Action == System.ComponentModel.CollectionChangeAction.Remove)
            {
                switch (((Header)e.Element).Id)
                {
                    case HeaderId.ContentDescription: break;

                    case HeaderId.ContentTransferEncoding:
                        contentEncoding = null;
                        break;

                    case HeaderId.ContentDisposition:
                        contentDisposition = null;
                        break;

                    case HeaderId.ContentId:
                        contentId = null;
                        break;

                    default: break;
                }
            }
        }

        /// <summary>
        /// Does nothing when the value already matches. With reencode, the bytes are decoded under
        /// the old encoding before the header changes and encoded under the new one after; without
        /// it only the header changes, which suits callers about to replace the content. Example:
        /// switching 7bit to base64 with reencode turns stored "hi" into "aGk=".
        /// </summary>
        internal void UpdateTransferEncoding(TransferEncodingType value, bool reencode)
        {
            if (TransferEncoding != value)
            {
                var currentDecodedContent = reencode ? DecodeContent() : null;

                if (contentEncoding == null)
                    contentEncoding = (HeaderStructures.ContentTransferEncoding)Headers.TryGetStructure(HeaderId.ContentTransferEncoding);

                // A missing header is created and added; an existing one is changed in place.
                if (contentEncoding == null)
                {
                    contentEncoding = new HeaderStructures.ContentTransferEncoding(value);
                    Headers.Add(new Header(HeaderId.ContentTransferEncoding, contentEncoding));
                }
                else
                    contentEncoding.Value = value;

                if (currentDecodedContent != null)
                    EncodeContent(currentDecodedContent);
            }
        }

        /// <summary>
        /// Null means ASCII. The text is decoded with the old charset before Content-Type changes
        /// and encoded with the new one afterwards; a missing Content-Type becomes text/plain so
        /// that the charset has somewhere to be stored.
        /// </summary>
        internal void UpdateCharset(Encoding value, bool reencode)
        {
            if (value == null)
                value = Encoding.ASCII;

            if (!Charset.Equals(value))
            {
                var currentText = reencode ? DecodeText() : null;

                if (ContentTypeStructure == null)
                    UpdateOrCreateContentType(MediaTypes.TextPlain);

                ContentTypeStructure.Charset = value;

                if (currentText != null)
                    EncodeText(currentText);
            }
        }

        internal void UpdateContentDisposition(ContentDispositionType value)
        {
            UpdateContentDisposition(value.ToText());
        }

        /// <summary>
        /// Null or empty removes the header; any other value either creates the header or changes
        /// the disposition type of the existing one.
        /// </summary>
        internal void UpdateContentDisposition(string value)
        {
            if (String.IsNullOrEmpty(value))
            {
                if (ContentDispositionStructure != null)
                    Headers.Remove(HeaderId.ContentDisposition);
            }
            else
            {
                if (ContentDispositionStructure == null)
                {
                    contentDisposition = new HeaderStructures.ContentDisposition(value);
                    Headers.Add(new Header(HeaderId.ContentDisposition, contentDisposition));
                }
                else
                    ContentDispositionStructure.DispositionType = value;
            }
        }

        /// <summary>
        /// Only null removes the header; an empty string is stored as an id.
        /// </summary>
        internal void UpdateContentId(string value)
        {
            if (value == null)
            {
                if (ContentIdStructure != null)
                    Headers.Remove(HeaderId.ContentId);
            }
            else
            {
                if (ContentIdStructure == null)
                {
                    contentId = new HeaderStructures.Id(value, false);
                    Headers.Add(new Header(HeaderId.ContentId, contentId));
                }
                else
                    ContentIdStructure.Value = value;
            }
        }

        /// <summary>
        /// Returns null when there is no content; otherwise runs the stored bytes through the
        /// decoder for the current transfer encoding.
        /// </summary>
        internal byte[] DecodeContent()
        {
            if (content == null)
                return null;

            var encoding = Serialization.TransferEncoding.GetEncoding(TransferEncoding);

            using (var dest = new MemoryStream())
            {
                using (Reader source = new ListReader(content))
                {
                    encoding.Decode(source, dest);

                    return dest.ToArray();
                }
            }
        }

        /// <summary>
        /// The header is set first without re-encoding, since the old content is about to be
        /// replaced, and the new bytes are then encoded under it.
        /// </summary>
        internal void EncodeContent(byte[] content, TransferEncodingType encoding)
        {
            UpdateTransferEncoding(encoding, false);

            EncodeContent(content);
        }

        /// <summary>
        /// Null or empty input clears the content; otherwise the bytes are encoded with the
        /// transfer encoding now in the headers, so that header must be set before this call.
        /// </summary>
        internal void EncodeContent(byte[] content)
        {
            if (content == null || content.Length == 0)
            {
                this.content = null;
                return;
            }

            var encoding = Serialization.TransferEncoding.GetEncoding(TransferEncoding);

            using (Reader source = new ListReader(content))
            {
                using (var output = new MemoryStream())
                {
                    encoding.Encode(source, output);

                    this.content = output.ToArray();
                }
            }
        }

        /// <summary>
        /// Undoes the transfer encoding first and then turns the bytes into text with Charset;
        /// returns null when there is no content.
        /// </summary>
        internal string DecodeText()
        {
            if (content != null)
                return Charset.GetString(DecodeContent());
            return null;
        }

        /// <summary>
        /// Both headers are set without re-encoding because the text replaces the content, which is
        /// then encoded with the new charset and then the new transfer encoding.
        /// </summary>
        internal void EncodeText(string text, Encoding charset, TransferEncodingType encoding)
        {
            UpdateTransferEncoding(encoding, false);
            UpdateCharset(charset, false);

            EncodeText(text);
        }

        internal void EncodeText(string text, Encoding charset)
        {
            UpdateCharset(charset, false);

            EncodeText(text);
        }
        
        /// <summary>
        /// Applies the charset first and then the transfer encoding; null or empty text clears the
        /// content.
        /// </summary>
        internal void EncodeText(string text)
        {
            if (String.IsNullOrEmpty(text))
            {
                content = null;
                return;
            }

            EncodeContent(Charset.GetBytes(text));
        }

        /// <summary>
        /// A content entity has no children, so it yields only itself.
        /// </summary>
        internal override IEnumerable<Entity> Enumerate()
        {
            yield return this;
        }

        public override Entity Clone()
        {
            // The copy gets cloned headers and the same content array, and keeps SourceData and
            // WasOriginallySigned.
            return new ContentEntity(Headers.Clone(), content) { SourceData = SourceData, WasOriginallySigned = WasOriginallySigned };
        }

        /// <summary>
        /// Matches only this entity, by full media type; the string overload below compares only
        /// the top-level type, ignoring case.
        /// </summary>
        public override Entity Find(MediaType contentType)
        {
            return ContentType == contentType ? this : null;
        }

        public override Entity Find(string topLevelMediaType)
        {
            return ContentType.TopLevelType.Equals(topLevelMediaType, StringComparison.OrdinalIgnoreCase) ? this : null;
        }

        /// <summary>
        /// The copy keeps only MIME headers; text is moved to quoted-printable, and to ASCII when all
        /// its characters are ASCII, and everything else to base64. The transfer encoding is changed before the charset so the text is
        /// decoded with the original encoding.
        /// </summary>
        internal override Entity Canonicalize()
        {
            var headers = Headers.Where(header => header.IsMimeHeader).Select(header => header.Clone()).ToList();

            var clone = new ContentEntity(headers, content);

            if (ContentType.TopLevelType == "text")
            {
                clone.UpdateTransferEncoding(TransferEncodingType.QuotedPrintable, true);
                var text = clone.DecodeText();
                // Text that decodes to null or holds only characters below 128 is moved to ASCII;
                // anything else keeps its charset. Example: "hello" becomes ASCII, while "café"
                // stays in its original charset.
                if (text == null || text.All(c => c < 128))
                    clone.UpdateCharset(Encoding.ASCII, true);
            }
            else
                clone.UpdateTransferEncoding(TransferEncodingType.Base64, true);

            return clone;
        }
    }
}
