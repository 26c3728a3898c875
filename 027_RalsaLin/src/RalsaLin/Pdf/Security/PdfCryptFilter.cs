/*
 * Wraps a crypt filter dictionary as a typed object: each property reads or writes one optional
 * entry through its static entry descriptor, and setters remove the entry when given the value the
 * getter reports for an absent one. The static constructor registers a factory so the collection
 * layer can turn an existing dictionary into a PdfCryptFilter, and both constructors attach the
 * new wrapper to its dictionary.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Security
{
    internal sealed class PdfCryptFilter : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CFMEntryInfo = new PdfDictionaryEntryInfo("CFM", PdfValueTypes.Name, PdfObjectType.CryptFilter, PdfVersion.PDF_1_0, options: PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo AuthEventEntryInfo = new PdfDictionaryEntryInfo("AuthEvent", PdfValueTypes.Name, PdfObjectType.CryptFilter, PdfVersion.PDF_1_0, options: PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LengthEntryInfo = new PdfDictionaryEntryInfo("Length", PdfValueTypes.Number, PdfObjectType.CryptFilter, PdfVersion.PDF_1_0, options: PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EncryptMetadataEntryInfo = new PdfDictionaryEntryInfo("EncryptMetadata", PdfValueTypes.Boolean, PdfObjectType.Resources, PdfVersion.PDF_1_0, options: PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;


        static PdfCryptFilter()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfCryptFilter>(dictionary => new PdfCryptFilter(dictionary)));
        }

        private PdfCryptFilter(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        public PdfCryptFilter()
            : this(PdfDictionary.Create(3))
        {
        }


        internal override PdfBasicCollection Source => dictionary;

        internal override PdfDictionary Dictionary => dictionary;

        internal override PdfObjectType Type
        {
            get
            {
                return dictionary.GetTypeValue(false, true, PdfObjectType.CryptFilter).Value;
            }

            set
            {
                dictionary.SetTypeValue(value, false, PdfObjectType.CryptFilter);
            }
        }


        public PdfCryptFilterMethod CFM
        {
            get
            {
                var value = (PdfName)dictionary[CFMEntryInfo];
                // An absent entry reads as None, and a name that PdfEnum cannot map reads as the
                // enum's default value through GetValueOrDefault.
                return value == null ? PdfCryptFilterMethod.None : PdfEnum.GetEnum<PdfCryptFilterMethod>(value).GetValueOrDefault();
            }
            // None is never written as a name: it clears the entry, which the getter turns back
            // into None.
            set => dictionary[CFMEntryInfo] = value == PdfCryptFilterMethod.None ? null : PdfEnum.GetName(value);
        }

        public PdfAuthorizationEvent AuthEvent
        {
            // Absent and unrecognised names both read as the default PdfAuthorizationEvent, and
            // the setter clears the entry for that default, so the value round-trips.
            get => PdfEnum.GetEnum<PdfAuthorizationEvent>((PdfName)dictionary[AuthEventEntryInfo]).GetValueOrDefault();
            set => dictionary[AuthEventEntryInfo] = value == default(PdfAuthorizationEvent) ? null : PdfEnum.GetName(value);
        }

        public int? Length
        {
            get => dictionary.GetValue<PdfInteger>(LengthEntryInfo)?.Value;
            // A null value is handed to PdfInteger.Create as it is, and the getter yields null
            // when no integer is stored.
            set => dictionary[LengthEntryInfo] = PdfInteger.Create(value);
        }

        public bool EncryptMetadata
        {
            // Absent means true, so only false is ever stored: setting true removes the entry and
            // setting false writes PdfBoolean.False.
            get => ((PdfBoolean)dictionary[EncryptMetadataEntryInfo])?.Value ?? true;
            set => dictionary[EncryptMetadataEntryInfo] = value ? (PdfBasicObject)null : PdfBoolean.False;
        }
    }
}
