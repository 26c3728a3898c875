/*
 * Models a Crypt filter in a stream's filter chain, exposing the Type and Name entries of its
 * decode-parameter dictionary. A missing Name is treated as Identity, and setting Identity or null
 * removes the entry; OptimizeDecodeParms likewise drops a Type equal to the crypt-filter
 * decode-parameters type and a Name equal to Identity. Open accepts the filter only as the first
 * in the chain and returns the stream from CreateIdentityStream.
 */
namespace RalsaLin.Office.Pdf.Filters
{
    #region Imports directives

    using RalsaLin.Office.IO;
    using RalsaLin.Office.Pdf.Encryption;
    using RalsaLin.Office.Pdf.Objects;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;

    #endregion // Imports directives.

    internal sealed class PdfCryptFilter : PdfFilter
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.Name, 46, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        #endregion // Fields

        #region PdfFilter implementation

        public override PdfFilterType FilterType => PdfFilterType.Crypt;

        internal PdfCryptFilter(PdfFilterCollection parent, int index) : base(parent, index) { }

        #endregion // PdfFilter implementation

        #region Entries

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfObjectType Type
        {
            get => DecodeParms.GetTypeValue(false, true, PdfObjectType.CryptFilterDecodeParms).Value;
            set => GetEditableDecodeParms().SetTypeValue(value, false, PdfObjectType.CryptFilterDecodeParms);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName NameValue
        {
            // An absent Name falls back to the Identity name, so this getter does not return null.
            get => DecodeParms.GetValue<PdfName>(NameEntryInfo) ?? PdfEnum.GetName(PdfCryptFilterName.Identity);
            private set => GetEditableDecodeParms()[NameEntryInfo] = value;
        }

        public string Name
        {
            get => NameValue?.ToString();
            // Both null and the literal "Identity" remove the entry, since a missing Name already
            // reads as Identity.
            set => NameValue = value == null || value == "Identity" ? null : PdfName.Create(value);
        }

        public PdfCryptFilterName CryptFilterName
        {
            // As PDF32000-1:2007, pp.108 and pp.110 say, "Despite its name, the value of the Name key is not a crypt filter name."
            get
            {
                var value = DecodeParms.GetValue<PdfName>(NameEntryInfo);
                // A missing entry maps to Identity; a name the enum does not recognise maps to the
                // enum's default value.
                return value == null ? PdfCryptFilterName.Identity : PdfEnum.GetEnum<PdfCryptFilterName>(value).GetValueOrDefault();
            }
            set => GetEditableDecodeParms()[NameEntryInfo] = value == PdfCryptFilterName.Identity  ? null : (PdfBasicObject)PdfEnum.GetName(value);
        }
        #endregion // Entries

        #region Methods

        internal override bool OptimizeDecodeParms()
        {
            var decodeParms = DecodeParms;
            if (decodeParms == null || decodeParms.Count == 0) return true;
            PdfDictionary editableDecodeParms = null;
            // The Type entry is cleared only when it matches the crypt-filter decode-parameters
            // type name exactly.
            if (PdfEnum.GetName(PdfObjectType.CryptFilterDecodeParms).Equals(DecodeParms.TypeValue))
            {
                GetEditableDecodeParms(ref editableDecodeParms).TypeValue = null;
            }
            if (PdfEnum.GetName(PdfCryptFilterName.Identity).Equals(DecodeParms.GetValue<PdfName>(NameEntryInfo)))
            {
                GetEditableDecodeParms(ref editableDecodeParms)[NameEntryInfo] = null;
            }
            return base.OptimizeDecodeParms();
        }

        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            // Any position other than index 0 throws InvalidOperationException; CanOpen mirrors
            // this check for every mode.
            if (Index != 0) throw new InvalidOperationException("Crypt filter must be the first filter.");
            return CreateIdentityStream(mode, baseStream);
        }

        internal override bool CanOpen(PdfStreamDataMode mode) => Index == 0;

        #endregion // Methods
    }
}
