/*
 * Represents a PDF dictionary that describes an encrypted payload. Its Subtype entry holds the
 * cryptographic filter name, and an optional Version name holds the filter version. The static
 * constructor registers a factory through which dictionaries get new instances attached to them.
 * Create builds a fresh single-entry dictionary, and the name setter rejects null or empty input.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Security
{
    internal sealed class PdfEncryptedPayload : PdfObject
    {
        #region Private static fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo VersionEntryInfo;

        #endregion
        #region Private readonly fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        #endregion
        #region Internal properties

        internal sealed override PdfBasicCollection Source => dictionary;

        internal sealed override PdfDictionary Dictionary => dictionary;

        #endregion
        #region Internal static methods

        /// <summary>
        /// Sizes the new dictionary for the single Subtype entry. Because the name goes through the
        /// property setter, passing null or an empty string throws ArgumentNullException.
        /// </summary>
        internal static PdfEncryptedPayload Create(string cryptographicFilterName) => new PdfEncryptedPayload(PdfDictionary.Create(1))
        {
            CryptographicFilterName = cryptographicFilterName,
        };

        #endregion
        #region .cctor

        static PdfEncryptedPayload()
        {
            VersionEntryInfo = new PdfDictionaryEntryInfo(
                "Version", PdfValueTypes.Name, 0, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
            // Registers a factory that wraps a dictionary in a new instance; the constructor then
            // sets the dictionary's AttachedObject back to that instance.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dict => new PdfEncryptedPayload(dict)));
        }

        #endregion
        #region .ctor

        private PdfEncryptedPayload(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // The back-link lets the dictionary expose this wrapper as its attached object.
            this.dictionary.AttachedObject = this;
        }

        #endregion
        #region Public properties

        public string CryptographicFilterName
        {
            get
            {
                return dictionary[PdfDictionary.SubtypeEntryInfo].ToString();
            }
            set
            {
                // Any non-empty string is stored as a PDF name; null and an empty string both
                // throw ArgumentNullException.
                dictionary[PdfDictionary.SubtypeEntryInfo] = !string.IsNullOrEmpty(value)
                    ? (PdfBasicObject)PdfName.Create(value)
                    : throw new ArgumentNullException(nameof(value), "Argument cannot be null or empty.");
            }
        }

        public string CryptographicFilterVersion
        {
            get
            {
                // Returns null when the Version entry is absent.
                return dictionary[VersionEntryInfo]?.ToString();
            }
            set
            {
                dictionary[VersionEntryInfo] = value != null ? PdfName.Create(value) : null;
            }
        }

        #endregion
        #region Object overrides

        /// <summary>
        /// Appends the version after a space only when it is non-empty; a name "A" with version "1"
        /// gives "A 1", and with no version just "A".
        /// </summary>
        public sealed override string ToString()
        {
            string result = CryptographicFilterName;
            string version = CryptographicFilterVersion;
            if (!string.IsNullOrEmpty(version))
            {
                result += " " + version;
            }

            return result;
        }

        #endregion
    }
}
