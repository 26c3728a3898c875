/*
 * Holds a document's stored validation material (certificates, CRLs and OCSP responses) on top of
 * a dictionary that a provider owns. Each kind sits in its own array entry, where every item is a
 * stream of raw bytes, and each is exposed through a collection that is built on first read. The
 * AddValidationInfo overloads look up validation info for certificates and copy its items into
 * these collections. The nested collection keeps a cache list in step with the array on each
 * change. It drops the provider's dictionary once clearing leaves none of the three entries.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security
{
	internal sealed class PdfDocumentSecurityStore : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo VRIEntryInfo = new PdfDictionaryEntryInfo("VRI", PdfValueTypes.Dictionary, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CertsEntryInfo = new PdfDictionaryEntryInfo("Certs", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo OCSPsEntryInfo = new PdfDictionaryEntryInfo("OCSPs", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CRLsEntryInfo = new PdfDictionaryEntryInfo("CRLs", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IPdfDictionaryProvider dictionaryProvider;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Collection<PdfCertificate> certificates;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Collection<PdfCertificateRevocationList> certificateRevocationLists;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Collection<PdfOnlineCertificateStatusProtocolResponse> onlineCertificateStatusProtocolResponses;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Forms.PdfSignatureValidationInfoProvider validationInfoProvider;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Forms.PdfSignatureValidator validator;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override PdfBasicCollection Source => dictionaryProvider.Dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override PdfDictionary Dictionary => dictionaryProvider.Dictionary;

		internal PdfDocumentSecurityStore(IPdfDictionaryProvider dictionaryProvider)
		{
			this.dictionaryProvider = dictionaryProvider;
			this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
		}

		/// <summary>
		/// Created on first read and then reused, so lookups and the validator share one provider
		/// instance.
		/// </summary>
		internal Forms.PdfSignatureValidationInfoProvider ValidationInfoProvider
		{
			get
			{
				if (validationInfoProvider == null)
				{
					validationInfoProvider = new Forms.PdfSignatureValidationInfoProvider();
				}
				return validationInfoProvider;
			}
		}

		internal Forms.PdfSignatureValidator Validator
		{
			get
			{
				if (validator == null)
				{
					// Built over ValidationInfoProvider, so the validator sees the same provider
					// as GetValidationInfo and AddValidationInfo.
					validator = new Forms.PdfSignatureValidator(ValidationInfoProvider);
				}
				return validator;
			}
		}

		/// <summary>
		/// Only the Certs, CRLs and OCSPs keys decide this; a dictionary holding other keys alone,
		/// such as VRI, still counts as empty.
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

		/// <summary>
		/// Built once on first read; the first lambda turns a stream's decoded bytes into a
		/// certificate, and the second gives back the bytes that are written when a certificate is
		/// stored.
		/// </summary>
		public PdfCollection<PdfCertificate> Certificates
		{
			get
			{
				if (certificates == null)
				{
					certificates = new Collection<PdfCertificate>(this, PdfArrayProvider.Create(this, CertsEntryInfo), (byte[] rawData) =>
					{
						return new PdfCertificate(rawData);
					}, (PdfCertificate cert) =>
					{
						return cert.Data.RawData;
					});
				}
				return certificates;
			}
		}

		public PdfCollection<PdfCertificateRevocationList> CertificateRevocationLists
		{
			get
			{
				if (certificateRevocationLists == null)
				{
					certificateRevocationLists = new Collection<PdfCertificateRevocationList>(this, PdfArrayProvider.Create(this, CRLsEntryInfo), (byte[] rawData) =>
					{
						return new PdfCertificateRevocationList(rawData);
					}, (PdfCertificateRevocationList crl) =>
					{
						return crl.RawDataUnsafe;
					});
				}
				return certificateRevocationLists;
			}
		}

		public PdfCollection<PdfOnlineCertificateStatusProtocolResponse> OnlineCertificateStatusProtocolResponses
		{
			get
			{
				if (onlineCertificateStatusProtocolResponses == null)
				{
					onlineCertificateStatusProtocolResponses = new Collection<PdfOnlineCertificateStatusProtocolResponse>(this, PdfArrayProvider.Create(this, OCSPsEntryInfo), (byte[] rawData) =>
					{
						return new PdfOnlineCertificateStatusProtocolResponse(rawData);
					}, (PdfOnlineCertificateStatusProtocolResponse ocspResponse) =>
					{
						return ocspResponse.RawDataUnsafe;
					});
				}
				return onlineCertificateStatusProtocolResponses;
			}
		}

		public Forms.PdfSignatureValidationInfo GetValidationInfo(PdfCertificate certificate)
		{
			if (certificate == null)
			{
				throw new ArgumentNullException("certificate");
			}
			return ValidationInfoProvider.GetValidationInfo(certificate);
		}

		/// <summary>
		/// Adds info for the signer certificate and, when a timestamp token with a signer
		/// certificate exists, for that one too; both go through the overload below, so
		/// certificates already stored are not added again.
		/// </summary>
		public void AddValidationInfo(Forms.PdfSignature signature)
		{
			if (signature == null)
			{
				throw new ArgumentNullException("signature");
			}
			AddValidationInfo(ValidationInfoProvider.GetValidationInfo(signature.Content.SignerCertificate));
			PdfCertificate pdfCertificate = signature.Content.TimestampToken?.SignerCertificate;
			if (pdfCertificate != null)
			{
				AddValidationInfo(ValidationInfoProvider.GetValidationInfo(pdfCertificate));
			}
		}

		public void AddValidationInfo(Forms.PdfSignatureValidationInfo signatureValidationInfo)
		{
			if (signatureValidationInfo == null)
			{
				throw new ArgumentNullException("signatureValidationInfo");
			}
			// Testing Count first means an empty list never touches the getter, so the collection
			// is only built when there is something to add.
			if (signatureValidationInfo.Certificates.Count > 0)
			{
				PdfCollection<PdfCertificate> pdfCollection = Certificates;
				foreach (PdfCertificate pdfCertificate in signatureValidationInfo.Certificates)
				{
					// Contains decodes every slot not yet read and compares each one, so each
					// added certificate costs a pass over the whole collection.
					if (!pdfCollection.Contains(pdfCertificate))
					{
						pdfCollection.Add(pdfCertificate);
					}
				}
			}
			if (signatureValidationInfo.CertificateRevocationLists.Count > 0)
			{
				PdfCollection<PdfCertificateRevocationList> pdfCollection2 = CertificateRevocationLists;
				// Unlike certificates, CRLs and OCSP responses are appended with no Contains
				// check, so adding the same info twice stores them twice.
				foreach (PdfCertificateRevocationList pdfCertificateRevocationList in signatureValidationInfo.CertificateRevocationLists)
				{
					pdfCollection2.Add(pdfCertificateRevocationList);
				}
			}
			if (signatureValidationInfo.OnlineCertificateStatusProtocolResponses.Count > 0)
			{
				PdfCollection<PdfOnlineCertificateStatusProtocolResponse> pdfCollection3 = OnlineCertificateStatusProtocolResponses;
				foreach (PdfOnlineCertificateStatusProtocolResponse pdfOnlineCertificateStatusProtocolResponse in signatureValidationInfo.OnlineCertificateStatusProtocolResponses)
				{
					pdfCollection3.Add(pdfOnlineCertificateStatusProtocolResponse);
				}
			}
		}

		/// <summary>
		/// Only collections already built are cleared; dropping the dictionary afterwards removes
		/// every entry, including those of collections never built. A clear may already have
		/// dropped it through OnItemsCleared, hence the null check.
		/// </summary>
		public void Clear()
		{
			certificates?.Clear();
			certificateRevocationLists?.Clear();
			onlineCertificateStatusProtocolResponses?.Clear();
			if (Dictionary != null)
			{
				dictionaryProvider.Dictionary = null;
			}
		}

		public override string ToString()
		{
			// Reading the three counts builds any collection not yet built.
			return string.Format(null, "Certificates: {0}, CRLs: {1}, OCSP responses: {2}", Certificates.Count, CertificateRevocationLists.Count, OnlineCertificateStatusProtocolResponses.Count);
		}

		/// <summary>
		/// The items list mirrors the array by index; a null slot means that element has not been
		/// decoded yet.
		/// </summary>
		private sealed class Collection<T> : PdfOptionalCollection<T> where T : class
		{
			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private static readonly PdfArrayItemInfo ItemInfo = new PdfArrayItemInfo(PdfValueTypes.Stream, 0, PdfValueOptions.Required);

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private const int MinCompressionSize = 256;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly PdfDocumentSecurityStore securityStore;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly Func<byte[], T> creator;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly Func<T, byte[]> rawDataGetter;

			[DebuggerBrowsable(DebuggerBrowsableState.Never)]
			private readonly List<T> items;

			internal Collection(PdfDocumentSecurityStore securityStore, IPdfArrayProvider arrayProvider, Func<byte[], T> creator, Func<T, byte[]> rawDataGetter)
				: base(arrayProvider, ItemInfo)
			{
				this.securityStore = securityStore;
				this.creator = creator;
				this.rawDataGetter = rawDataGetter;
				// One null slot per existing array element keeps indexes aligned while deferring
				// decoding until an element is read.
				PdfArray pdfArray = Items;
				if (pdfArray != null)
				{
					items = new List<T>(pdfArray.Count);
					for (int i = 0; i < pdfArray.Count; i++)
					{
						items.Add(null);
					}
				}
				else
				{
					items = new List<T>();
				}
			}

			private protected override T ConvertItem(PdfBasicObject value)
			{
				// ItemInfo requires stream items; the bytes are read with filters undone and
				// handed to the creator.
				using (Stream stream = (value as PdfStream).Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
				{
					return creator(stream.ToArray());
				}
			}

			private protected override PdfBasicObject ConvertBackItem(T item)
			{
				byte[] array = rawDataGetter(item);
				PdfStream pdfStream = PdfStream.Create();
				// Data longer than 256 bytes is stored with FlateDecode, while 256 bytes or fewer
				// stay unfiltered; for example, a 300-byte certificate is compressed and a
				// 256-byte one is not.
				if (array.Length > 256)
				{
					pdfStream.Filters.AddFilter(Filters.PdfFilterType.FlateDecode);
				}
				using (Stream stream = pdfStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Decoded))
				{
					stream.Write(array, 0, array.Length);
				}
				pdfStream.DecodedLength = null;
				return pdfStream;
			}

			/// <summary>
			/// A null slot is filled from the base collection and cached, so later reads return the
			/// same instance without decoding again.
			/// </summary>
			private protected override T GetItem(int index)
			{
				T val = items[index];
				if (val == null)
				{
					items[index] = (val = base.GetItem(index));
				}
				return val;
			}

			private protected override void SetItem(int index, T item)
			{
				// The base array is changed first and the cache second; if the base call throws,
				// the cache stays aligned with the unchanged array.
				base.SetItem(index, item);
				items[index] = item;
			}

			private protected override void InsertItem(int index, T item)
			{
				base.InsertItem(index, item);
				items.Insert(index, item);
			}

			private protected override void RemoveItem(int index)
			{
				base.RemoveItem(index);
				items.RemoveAt(index);
			}

			/// <summary>
			/// Goes through RemoveItem so that the array and the cache shrink together.
			/// </summary>
			private protected override bool RemoveElementItem(T item)
			{
				int num = IndexOfItem(item);
				if (num >= 0)
				{
					RemoveItem(num);
					return true;
				}
				return false;
			}

			private protected override void ClearItems()
			{
				base.ClearItems();
				items.Clear();
			}

			private protected override int IndexOfItem(T item)
			{
				// Searches the cache, decoding any slot not yet read from the file before
				// comparing; equality is whatever T defines.
				EqualityComparer<T> comparer = EqualityComparer<T>.Default;
				for (int i = 0; i < items.Count; i++)
				{
					if (comparer.Equals(GetItem(i), item))
					{
						return i;
					}
				}
				return -1;
			}

			private protected override bool ContainsItem(T item)
			{
				return IndexOfItem(item) >= 0;
			}

			/// <summary>
			/// Nulls are refused because a null in the cache already means an element that has not
			/// been decoded.
			/// </summary>
			private protected override void VerifyItem(int index, T item, bool replace)
			{
				if (item == null)
				{
					throw new ArgumentNullException("item");
				}
			}

			private protected override void OnItemsCleared()
			{
				base.OnItemsCleared();
				// When no Certs, CRLs or OCSPs entry remains, the dictionary is detached from its
				// provider, so an emptied store leaves no dictionary behind.
				if (securityStore.IsEmpty)
				{
					securityStore.DictionaryProvider.Dictionary = null;
				}
			}
		}
	}
}
