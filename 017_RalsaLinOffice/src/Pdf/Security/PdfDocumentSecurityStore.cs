/*
 * Exposes the Certs, CRLs and OCSPs arrays of a PDF dictionary as typed collections of
 * certificates, revocation lists and OCSP responses. Each array element is a stream. The nested
 * Collection decodes an element to bytes and passes them to a creator delegate on first read,
 * caching the result in a parallel list. On write it turns bytes back into a new stream,
 * flate-compressed when longer than 256 bytes. The dictionary sits behind the provider, and Clear
 * or a cleared collection resets it to default once none of the three array keys remain.
 * AddValidationInfo fetches validation data for a signature's signer and timestamp certificates
 * from a lazily created provider and appends it to the collections.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Forms;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Security
{
    /// <summary>
    /// Provides the document security store that contains <see cref="PdfCertificate"/>s,
    /// <see cref="PdfCertificateRevocationList"/>s and <see cref="PdfOnlineCertificateStatusProtocolResponse"/>s.
    /// </summary>
    internal sealed class PdfDocumentSecurityStore : PdfObject
    {
        #region Private static fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo VRIEntryInfo = new PdfDictionaryEntryInfo(
            "VRI", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional, null);

        /// <summary>
        /// Describes the three arrays the store manages; IsEmpty tests their keys, and each public
        /// collection property binds its array provider to one of them.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CertsEntryInfo = new PdfDictionaryEntryInfo(
            "Certs", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OCSPsEntryInfo = new PdfDictionaryEntryInfo(
            "OCSPs", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional, null);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CRLsEntryInfo = new PdfDictionaryEntryInfo(
            "CRLs", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional, null);

        #endregion
        #region Private readonly fields

        /// <summary>
        /// The store owns no dictionary of its own: Source and Dictionary read through this
        /// provider, and setting its Dictionary to default is how Clear and OnItemsCleared drop the
        /// store's contents.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;

        #endregion
        #region Private fields

        /// <summary>
        /// Null until the matching public property is first read, which is why Clear uses
        /// null-conditional calls on all three collection fields.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Collection<PdfCertificate> certificates;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Collection<PdfCertificateRevocationList> certificateRevocationLists;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Collection<PdfOnlineCertificateStatusProtocolResponse> onlineCertificateStatusProtocolResponses;

        /// <summary>
        /// Created on first use by ValidationInfoProvider; Validator is built on this same
        /// instance, so both see the same validation data.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSignatureValidationInfoProvider validationInfoProvider;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfSignatureValidator validator;

        #endregion
        #region Private static types

        /// <summary>
        /// Mirrors a PDF array of streams as a list of T, keeping a parallel cache whose slots
        /// start as null and are filled when first read. Every mutation updates the base array and
        /// then the cache at the same index, so positions stay aligned.
        /// </summary>
        private sealed class Collection<T> : PdfOptionalCollection<T> where T : class
        {
            /// <summary>
            /// Payloads strictly longer than this are written with FlateDecode: 256 bytes stays
            /// uncompressed, while 257 bytes gets the filter.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private const int MinCompressionSize = 256;

            /// <summary>
            /// Every element of the managed array is required to be a stream.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(
                PdfValueTypes.Stream, 0, PdfValueOptions.Required, null);

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfDocumentSecurityStore securityStore;

            /// <summary>
            /// Builds an item from the decoded bytes of one array element.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Func<byte[], T> creator;

            /// <summary>
            /// Supplies the bytes that ConvertBackItem writes into a new stream for an item.
            /// </summary>
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly Func<T, byte[]> rawDataGetter;

            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly List<T> items;

            internal Collection(
                PdfDocumentSecurityStore securityStore,
                IPdfArrayProvider arrayProvider,
                Func<byte[], T> creator,
                Func<T, byte[]> rawDataGetter) : base(arrayProvider, ItemInfo)
            {
                this.securityStore = securityStore;
                this.creator = creator;
                this.rawDataGetter = rawDataGetter;

                // Pre-sizes the cache with one null slot per existing array element, so indexes
                // line up without decoding anything yet; an array of three streams gives three
                // null slots.
                PdfArray array = Items;
                if (array != null)
                {
                    items = new List<T>(array.Count);
                    for (int i = 0, count = array.Count; i < count; i++)
                    {
                        items.Add(default(T));
                    }
                }
                else
                {
                    items = new List<T>();
                }
            }

            private protected sealed override T ConvertItem(PdfBasicObject value)
            {
                PdfStream stream = value as PdfStream;
                // Opens the stream in decoded state, so the creator receives bytes with any stream
                // filters already undone.
                using (Stream stm = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                {
                    return creator(stm.ToArray());
                }
            }

            private protected sealed override PdfBasicObject ConvertBackItem(T item)
            {
                byte[] rawData = rawDataGetter(item);

                // A fresh stream is built on every write-back; the bytes are written in decoded
                // form and the chosen filter applies on storage.
                PdfStream stream = PdfStream.Create();
                if (rawData.Length > MinCompressionSize)
                {
                    stream.Filters.AddFilter(PdfFilterType.FlateDecode);
                }

                using (Stream stm = stream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
                {
                    stm.Write(rawData, 0, rawData.Length);
                }

                stream.DecodedLength = null;
                return stream;
            }

            /// <summary>
            /// Reads lazily: an empty slot is filled from base.GetItem and stored, so later reads
            /// at that index return the same instance. Because VerifyItem rejects null, a null slot
            /// always means the element has not been read yet.
            /// </summary>
            private protected sealed override T GetItem(int index)
            {
                T item = items[index];
                if (item == null)
                {
                    items[index] = item = base.GetItem(index);
                }

                return item;
            }

            private protected sealed override void SetItem(int index, T item)
            {
                // The base array is changed first; if that call throws, the cache is left
                // untouched and stays aligned with the array.
                base.SetItem(index, item);
                items[index] = item;
            }

            private protected sealed override void InsertItem(int index, T item)
            {
                base.InsertItem(index, item);
                items.Insert(index, item);
            }

            private protected sealed override void RemoveItem(int index)
            {
                base.RemoveItem(index);
                items.RemoveAt(index);
            }

            private protected sealed override bool RemoveElementItem(T item)
            {
                // Removes only the first match found by IndexOfItem, going through RemoveItem so
                // that the array and the cache shrink together.
                int index = IndexOfItem(item);
                if (index >= 0)
                {
                    RemoveItem(index);
                    return true;
                }

                return false;
            }

            private protected sealed override void ClearItems()
            {
                base.ClearItems();
                items.Clear();
            }

            /// <summary>
            /// Searches the cache with the item type's default equality. Slots that have not been
            /// read yet hold null, so only items already loaded or added through this collection
            /// can match.
            /// </summary>
            private protected sealed override int IndexOfItem(T item) => items.IndexOf(item);

            private protected sealed override bool ContainsItem(T item) => items.Contains(item);

            private protected sealed override void VerifyItem(int index, T item, bool replace)
            {
                // Rejecting null keeps null free to mark an unloaded cache slot in GetItem.
                if (item == null)
                {
                    throw new ArgumentNullException(nameof(item));
                }
            }

            /// <summary>
            /// After a collection is cleared, the whole store dictionary is dropped if none of the
            /// Certs, CRLs or OCSPs keys remain. Clearing one collection while another still has
            /// its key leaves the dictionary in place.
            /// </summary>
            private protected sealed override void OnItemsCleared()
            {
                base.OnItemsCleared();
                if (securityStore.IsEmpty)
                {
                    securityStore.DictionaryProvider.Dictionary = default;
                }
            }
        }

        #endregion
        #region .ctor

        internal PdfDocumentSecurityStore(IPdfDictionaryProvider dictionaryProvider)
        {
            this.dictionaryProvider = dictionaryProvider;
            // Attaches this object to whatever dictionary the provider already holds, which may be
            // none for a store with no stored data.
            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
        }

        #endregion
        #region Internal properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override PdfBasicCollection Source => dictionaryProvider.Dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal sealed override PdfDictionary Dictionary => dictionaryProvider.Dictionary;

        internal PdfSignatureValidationInfoProvider ValidationInfoProvider
        {
            get
            {
                if (validationInfoProvider == null)
                {
                    validationInfoProvider = new PdfSignatureValidationInfoProvider();
                }

                return validationInfoProvider;
            }
        }

        internal PdfSignatureValidator Validator
        {
            get
            {
                if (validator == null)
                {
                    validator = new PdfSignatureValidator(ValidationInfoProvider);
                }

                return validator;
            }
        }

        /// <summary>
        /// True when there is no dictionary, or when it lacks all three array keys. VRI and any
        /// other entries are not counted.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                PdfDictionary dictionary = Dictionary;
                if (dictionary == null)
                {
                    return true;
                }

                if (dictionary.ContainsKey(CertsEntryInfo.Key) || dictionary.ContainsKey(CRLsEntryInfo.Key) || dictionary.ContainsKey(OCSPsEntryInfo.Key))
                {
                    return false;
                }

                return true;
            }
        }

        #endregion
        #region Public properties

        /// <summary>
        /// Gets a collection of <see cref="PdfCertificate"/>s that are present in the document security store.
        /// </summary>
        public PdfCollection<PdfCertificate> Certificates
        {
            // Created on first access and bound to the Certs entry of this store. Items are
            // rebuilt from raw bytes on read and written back from cert.Data.RawData.
            get
            {
                if (certificates == null)
                {
                    certificates = new Collection<PdfCertificate>(
                        this,
                        PdfArrayProvider.Create(this, CertsEntryInfo),
                        rawData => new PdfCertificate(rawData),
                        cert => cert.Data.RawData);
                }

                return certificates;
            }
        }

        /// <summary>
        /// Gets a collection of <see cref="PdfCertificateRevocationList"/>s that are present in the document security store.
        /// </summary>
        public PdfCollection<PdfCertificateRevocationList> CertificateRevocationLists
        {
            get
            {
                // Created on first access and bound to the CRLs entry; revocation lists are
                // written back from RawDataUnsafe.
                if (certificateRevocationLists == null)
                {
                    certificateRevocationLists = new Collection<PdfCertificateRevocationList>(
                        this,
                        PdfArrayProvider.Create(this, CRLsEntryInfo),
                        rawData => new PdfCertificateRevocationList(rawData),
                        crl => crl.RawDataUnsafe);
                }

                return certificateRevocationLists;
            }
        }

        /// <summary>
        /// Gets a collection of <see cref="PdfOnlineCertificateStatusProtocolResponse"/>s that are present in the document security store.
        /// </summary>
        public PdfCollection<PdfOnlineCertificateStatusProtocolResponse> OnlineCertificateStatusProtocolResponses
        {
            get
            {
                // Created on first access and bound to the OCSPs entry; responses are written back
                // from RawDataUnsafe.
                if (onlineCertificateStatusProtocolResponses == null)
                {
                    onlineCertificateStatusProtocolResponses = new Collection<PdfOnlineCertificateStatusProtocolResponse>(
                        this,
                        PdfArrayProvider.Create(this, OCSPsEntryInfo),
                        rawData => new PdfOnlineCertificateStatusProtocolResponse(rawData),
                        ocspResponse => ocspResponse.RawDataUnsafe);
                }

                return onlineCertificateStatusProtocolResponses;
            }
        }

        #endregion
        #region Public methods

        /// <summary>
        /// Gets the <see cref="PdfSignatureValidationInfo"/> for the specified <see cref="PdfCertificate"/>.
        /// </summary>
        public PdfSignatureValidationInfo GetValidationInfo(PdfCertificate certificate)
        {
            if (certificate == null)
            {
                throw new ArgumentNullException(nameof(certificate));
            }

            // Delegates to the shared provider, creating it on first use.
            return ValidationInfoProvider.GetValidationInfo(certificate);
        }

        public void AddValidationInfo(PdfSignature signature)
        {
            if (signature == null)
            {
                throw new ArgumentNullException(nameof(signature));
            }

            // Validation data for the signer certificate is always added. Data for the timestamp
            // token's signer is added only when the signature carries a token with a certificate.
            AddValidationInfo(ValidationInfoProvider.GetValidationInfo(signature.Content.SignerCertificate));

            PdfCertificate timestampTokenCertificate = signature.Content.TimestampToken?.SignerCertificate;
            if (timestampTokenCertificate != null)
            {
                AddValidationInfo(ValidationInfoProvider.GetValidationInfo(timestampTokenCertificate));
            }
        }

        public void AddValidationInfo(PdfSignatureValidationInfo signatureValidationInfo)
        {
            if (signatureValidationInfo == null)
            {
                throw new ArgumentNullException(nameof(signatureValidationInfo));
            }

            // The Count checks skip reading the collection properties when there is nothing to
            // add, so those collections are not created for an empty set.
            if (signatureValidationInfo.Certificates.Count > 0)
            {
                PdfCollection<PdfCertificate> certificates = Certificates;
                foreach (PdfCertificate cert in signatureValidationInfo.Certificates)
                {
                    // Certificates already present by equality in the cache are skipped. CRLs and
                    // OCSP responses below are appended without this check, so repeated calls can
                    // add the same entries again.
                    if (!certificates.Contains(cert))
                    {
                        certificates.Add(cert);
                    }
                }
            }

            if (signatureValidationInfo.CertificateRevocationLists.Count > 0)
            {
                PdfCollection<PdfCertificateRevocationList> crls = CertificateRevocationLists;
                foreach (PdfCertificateRevocationList crl in signatureValidationInfo.CertificateRevocationLists)
                {
                    crls.Add(crl);
                }
            }

            if (signatureValidationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
            {
                PdfCollection<PdfOnlineCertificateStatusProtocolResponse> ocspResponses = OnlineCertificateStatusProtocolResponses;
                foreach (PdfOnlineCertificateStatusProtocolResponse ocspResponse in signatureValidationInfo.OnlineCertificateStatusProtocolResponses)
                {
                    ocspResponses.Add(ocspResponse);
                }
            }
        }

        /// <summary>
        /// Clears only the collections that were already created, then drops the whole dictionary
        /// if one exists. This also removes arrays whose collections were never read, and entries
        /// such as VRI.
        /// </summary>
        public void Clear()
        {
            certificates?.Clear();
            certificateRevocationLists?.Clear();
            onlineCertificateStatusProtocolResponses?.Clear();

            if (Dictionary != null)
            {
                dictionaryProvider.Dictionary = default;
            }
        }

        #endregion
        #region Object overrides

        /// <summary>
        /// Reading each Count creates all three collections if they do not exist yet.
        /// </summary>
        public sealed override string ToString() => string.Format(
            null,
            "Certificates: {0}, CRLs: {1}, OCSP responses: {2}",
            Certificates.Count,
            CertificateRevocationLists.Count,
            OnlineCertificateStatusProtocolResponses.Count);

        #endregion
    }
}
