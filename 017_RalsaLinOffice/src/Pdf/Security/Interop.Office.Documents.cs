/*
 * Wraps a PDF encryption dictionary in typed accessors, picks the wrapper class from its Filter
 * entry, and resolves named crypt filters from its CF entry. From the V entry and the stream,
 * string and embedded-file filter names, it decides which kinds of content get encrypted. It also
 * works out the lowest PDF version, and any developer extension, that the settings need. Once the
 * dictionary turns read-only, VerifyCanChange blocks changes. PdfEncryptionLevel pairs an
 * algorithm with a key length and compares by value.
 */
namespace RalsaLin.Office.Pdf.Security
{
    using RalsaLin.Office.Pdf.Filters;
    using RalsaLin.Office.Pdf.Objects;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;

    /// <summary>
    /// Holds the encryption dictionary and registers itself as that dictionary's attached object,
    /// so every lookup through FromDictionary returns this same wrapper.
    /// </summary>
    internal class PdfEncryption : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FilterEntryInfo = new PdfDictionaryEntryInfo("Filter", PdfValueTypes.Name, 0x40, PdfVersion.PDF_1_0, PdfValueOptions.Required, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SubFilterEntryInfo = new PdfDictionaryEntryInfo("SubFilter", PdfValueTypes.Name, 0x40, PdfVersion.PDF_1_3, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo VEntryInfo = new PdfDictionaryEntryInfo("V", PdfValueTypes.Number, 0x40, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LengthEntryInfo = new PdfDictionaryEntryInfo("Length", PdfValueTypes.Number, 0x40, PdfVersion.PDF_1_4, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CFEntryInfo = new PdfDictionaryEntryInfo("CF", PdfValueTypes.Dictionary, 0x40, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo StmFEntryInfo = new PdfDictionaryEntryInfo("StmF", PdfValueTypes.Name, 0x40, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo StrFEntryInfo = new PdfDictionaryEntryInfo("StrF", PdfValueTypes.Name, 0x41, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EFFEntryInfo = new PdfDictionaryEntryInfo("EFF", PdfValueTypes.Name, 0x41, PdfVersion.PDF_1_6, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected static readonly PdfName StandardName = PdfName.Intern("Standard");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName IdentityName = PdfName.Intern("Identity");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;

        internal PdfEncryption(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Attaching here is what lets FromDictionary reuse the instance instead of building a
            // second wrapper over the same dictionary.
            dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Returns the wrapper already attached to the dictionary if there is one. Otherwise a
        /// Filter of Standard gets a PdfPasswordEncryption, and any other filter gets this base
        /// class, whose CreateSecurityHandler throws NotSupportedException.
        /// </summary>
        internal static PdfEncryption FromDictionary(PdfDictionary dictionary) => 
            ((dictionary.AttachedObject != null) ? ((PdfEncryption) dictionary.AttachedObject) : ((((PdfName) dictionary[FilterEntryInfo]).Equals(StandardName) ? new PdfPasswordEncryption(dictionary) : new PdfEncryption(dictionary))));

        internal sealed override PdfBasicCollection Source =>
            this.dictionary;

        internal sealed override PdfDictionary Dictionary =>
            this.dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfName Filter
        {
            get => 
                (PdfName) this.dictionary[FilterEntryInfo];
            set => 
                this.dictionary[FilterEntryInfo] = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName SubFilter =>
            (PdfName) this.dictionary[SubFilterEntryInfo];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double V
        {
            get
            {
                // A missing V entry reads as 0.
                PdfNumber number = (PdfNumber) this.dictionary[VEntryInfo];
                return ((number != null) ? number.Value : 0.0);
            }
            set => 
                this.dictionary[VEntryInfo] = (value != 0.0) ? ((PdfBasicObject) PdfNumber.Create(value)) : null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected int Length
        {
            get => 
                (this.dictionary.GetValue<PdfInteger>(LengthEntryInfo) != null) ? this.dictionary.GetValue<PdfInteger>(LengthEntryInfo).Value : 40;
            set => 
                this.dictionary[LengthEntryInfo] = PdfInteger.Create(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary CF
        {
            get => 
                (PdfDictionary) this.dictionary[CFEntryInfo];
            set => 
                this.dictionary[CFEntryInfo] = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName StmF
        {
            get => 
                (PdfName) this.dictionary[StmFEntryInfo] ?? IdentityName;
            set => 
                this.dictionary[StmFEntryInfo] = IdentityName.Equals(value) ? null : value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName StrF
        {
            get => 
                (PdfName) this.dictionary[StrFEntryInfo] ?? IdentityName;
            set => 
                this.dictionary[StrFEntryInfo] = IdentityName.Equals(value) ? null : value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName EFF
        {
            get => 
                (PdfName) this.dictionary[EFFEntryInfo] ?? this.StmF;
            set => 
                this.dictionary[EFFEntryInfo] = this.StmF.Equals(value) ? null : value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfCryptFilterName StreamFilterName
        {
            get => 
                PdfEnum.GetEnum<PdfCryptFilterName>(this.StmF).GetValueOrDefault();
            set => 
                this.StmF = PdfEnum.GetName<PdfCryptFilterName>(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfCryptFilterName StringFilterName
        {
            get => 
                PdfEnum.GetEnum<PdfCryptFilterName>(this.StrF).GetValueOrDefault();
            set => 
                this.StrF = PdfEnum.GetName<PdfCryptFilterName>(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected PdfCryptFilterName EmbeddedFileFilterName
        {
            get => 
                PdfEnum.GetEnum<PdfCryptFilterName>(this.EFF).GetValueOrDefault();
            set => 
                this.EFF = PdfEnum.GetName<PdfCryptFilterName>(value);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool EncryptStreams =>
            (this.V < 4.0) || (this.StreamFilterName != PdfCryptFilterName.Identity);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool EncryptStrings =>
            (this.V < 4.0) || (this.StringFilterName != PdfCryptFilterName.Identity);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool EncryptEmbeddedFiles =>
            (this.V < 4.0) || (this.EmbeddedFileFilterName != PdfCryptFilterName.Identity);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool EncryptMetadataStreams =>
            !this.EncryptStreams ? false : ((this.V < 4.0) ? true : (this.GetCryptFilter(this.StmF)?.EncryptMetadata ?? true));

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsSealed =>
            this.dictionary.IsReadOnly;

        /// <summary>
        /// Identity returns null, meaning no filter. Any other key must exist in CF and resolve
        /// through its container to a dictionary; if CF is missing, the key is absent or the entry
        /// is not a dictionary, it throws InvalidOperationException. The PdfCryptFilter comes from
        /// GetOrCreateAttachedObject, so repeated calls for one key share the wrapper.
        /// </summary>
        internal PdfCryptFilter GetCryptFilter(PdfName key)
        {
            PdfCryptFilter filter;
            if (IdentityName.Equals(key))
            {
                return null;
            }
            PdfDictionary cryptFilters = this.CF;
            if (cryptFilters == null)
            {
                throw new InvalidOperationException("Encryption information specified in the PDF file is not according to PDF standard.");
            }
            if (!cryptFilters.TryGetValue<PdfBasicObject>(key, out PdfBasicObject entry))
            {
                throw new InvalidOperationException("Encryption information specified in the PDF file is not according to PDF standard.");
            }
            // Only an entry that is a container and whose Direct value is a dictionary is
            // accepted; anything else leaves filter null and reaches the throw.
            PdfBasicContainer container = entry as PdfBasicContainer;
            if ((filter = (container?.Direct as PdfDictionary)?.GetOrCreateAttachedObject<PdfCryptFilter>()) == null)
            {
                throw new InvalidOperationException("Encryption information specified in the PDF file is not according to PDF standard.");
            }
            return filter;
        }

        internal void SetCryptFilter(PdfName key, PdfCryptFilter value)
        {
            // Replaces the whole CF entry with a one-entry dictionary, so any crypt filters stored
            // before are discarded.
            PdfDictionary dictionary = PdfDictionary.Create(1);
            dictionary.Add<PdfBasicObject>(key, value.Dictionary);
            this.CF = dictionary;
        }

        /// <summary>
        /// Subclasses call this before mutating settings, so encryption information already bound
        /// to a file is never altered in place.
        /// </summary>
        private protected void VerifyCanChange()
        {
            if (this.dictionary.IsReadOnly)
            {
                throw new InvalidOperationException("Current encryption information is used to read or write an encrypted PDF file and cannot be changed. Set new encryption information instead.");
            }
        }

        /// <summary>
        /// Dictionaries whose filter has no specialised wrapper end here and report the filter name
        /// in the exception.
        /// </summary>
        internal virtual PdfSecurityHandler CreateSecurityHandler(PdfString documentId, PdfVersion? version) => 
            throw new NotSupportedException(Messages.EncryptionFilterNotSupported(this.Filter));

        /// <summary>
        /// Starts at PDF 1.1 and only raises the version through ToHigher, so each requirement can
        /// only increase it. For example, V 4 with EFF equal to StmF and one AESV2 crypt filter
        /// gives 1.5 and then 1.6. V 5 gives 1.7 with extension level 8. V 0 or 1 stays at 1.1, or
        /// 1.3 when a SubFilter is present.
        /// </summary>
        internal PdfVersion GetPdfVersion(out PdfName developerExtensionsKey, out int extensionLevel)
        {
            // The out values stay null and 0 unless V is 5.
            developerExtensionsKey = null;
            extensionLevel = 0;
            PdfVersion higher = PdfVersion.PDF_1_1;
            if (this.SubFilter != null)
            {
                higher = PdfVersionHelper.ToHigher(higher, PdfVersion.PDF_1_3);
            }
            double v = this.V;
            if ((v != 2.0) && (v != 3.0))
            {
                if (v == 4.0)
                {
                    higher = PdfVersionHelper.ToHigher(higher, PdfVersion.PDF_1_5);
                    // A separate embedded-file filter needs 1.6.
                    if (!this.StmF.Equals(this.EFF))
                    {
                        higher = PdfVersionHelper.ToHigher(higher, PdfVersion.PDF_1_6);
                    }
                    using (IEnumerator<PdfName> enumerator = this.CF.Keys.GetEnumerator())
                    {
                        while (enumerator.MoveNext())
                        {
                            // Each key goes through GetCryptFilter, so a malformed CF entry throws
                            // here. The loop stops at the first AESV2 filter because 1.6 is
                            // already the highest version this branch can reach.
                            if (this.GetCryptFilter(enumerator.Current).CFM == PdfCryptFilterMethod.AESV2)
                            {
                                higher = PdfVersionHelper.ToHigher(higher, PdfVersion.PDF_1_6);
                                break;
                            }
                        }
                    }
                }
                else if (v == 5.0)
                {
                    higher = PdfVersionHelper.ToHigher(higher, PdfVersion.PDF_1_7);
                    developerExtensionsKey = PdfDeveloperExtensions.ADBEName;
                    extensionLevel = 8;
                }
            }
            else
            {
                higher = PdfVersionHelper.ToHigher(higher, PdfVersion.PDF_1_4);
            }
            return higher;
        }
    }
}

namespace RalsaLin.Office.Pdf.Security
{
    using System;

    /// <summary>
    /// An immutable pair of algorithm and key length. The four static fields are the common
    /// combinations, and any other pair can be built with the constructor.
    /// </summary>
    internal struct PdfEncryptionLevel : IEquatable<PdfEncryptionLevel>
    {
        public static readonly PdfEncryptionLevel RC4_40 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.RC4, 40);
        public static readonly PdfEncryptionLevel RC4_128 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.RC4, 128);
        public static readonly PdfEncryptionLevel AES_128 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.AES, 128);
        public static readonly PdfEncryptionLevel AES_256 = new PdfEncryptionLevel(PdfEncryptionAlgorithm.AES, 256);

        public PdfEncryptionAlgorithm Algorithm { get; }

        public int KeyLength { get; }

        public PdfEncryptionLevel(PdfEncryptionAlgorithm algorithm, int keyLength)
        {
            this.Algorithm = algorithm;
            this.KeyLength = keyLength;
        }

        public bool Equals(PdfEncryptionLevel other) =>
            (this.Algorithm == other.Algorithm) && (this.KeyLength == other.KeyLength);

        public override bool Equals(object obj) =>
            (obj is PdfEncryptionLevel) && this.Equals((PdfEncryptionLevel) obj);

        /// <summary>
        /// The key length sits in the upper bits and the algorithm in the lower ones; for AES_256,
        /// 256 shifted left by 16 is 16777216, ORed with the algorithm's numeric value. Equal
        /// levels always hash equally.
        /// </summary>
        public override int GetHashCode() =>
            (this.KeyLength << 16) | ((int) this.Algorithm);

        /// <summary>
        /// The pattern puts the key length first and the algorithm name second.
        /// </summary>
        public override string ToString() =>
            Messages.Format("{0}-bit {1}", new object[] { this.KeyLength, this.Algorithm });

        /// <summary>
        /// Delegates to the value Equals, so new PdfEncryptionLevel(PdfEncryptionAlgorithm.AES,
        /// 128) == AES_128 is true.
        /// </summary>
        public static bool operator ==(PdfEncryptionLevel first, PdfEncryptionLevel second) =>
            first.Equals(second);

        public static bool operator !=(PdfEncryptionLevel first, PdfEncryptionLevel second) =>
            !(first == second);
    }
}
