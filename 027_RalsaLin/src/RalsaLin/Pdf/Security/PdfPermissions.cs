namespace RalsaLin.Pdf.Security
{
    using System.Diagnostics;
    using Pdf.Forms;
    using Pdf.Objects;

    /// <summary>
    /// Defines a permissions.
    /// </summary>
    internal sealed class PdfPermissions : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PermsEntryInfo = new PdfDictionaryEntryInfo("Perms", PdfValueTypes.Dictionary, 83, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DocMDPEntryInfo = new PdfDictionaryEntryInfo("DocMDP", PdfValueTypes.Dictionary, 485, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UR3EntryInfo = new PdfDictionaryEntryInfo("UR3", PdfValueTypes.Dictionary, 485, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UREntryInfo = new PdfDictionaryEntryInfo("UR", PdfValueTypes.Dictionary, -741, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDocument document;

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfPermissions" /> class.
        /// </summary>
        /// <param name="document">The document.</param>
        internal PdfPermissions(PdfDocument document)
        {
            this.document = document;
        }

        /// <summary>
        /// Gets the dictionary.
        /// </summary>
        /// <value>The dictionary.</value>
        internal override PdfDictionary Dictionary => Perms;

        /// <summary>
        /// Gets the source.
        /// </summary>
        /// <value>The source.</value>
        internal override PdfBasicCollection Source => Perms;

        /// <summary>
        /// Gets or sets the PERMS.
        /// </summary>
        /// <value>The PERMS.</value>
        private PdfDictionary Perms
        {
            get
            {
                return (PdfDictionary)document.CatalogDictionary[PermsEntryInfo];
            }

            set
            {
                document.CatalogDictionary[PermsEntryInfo] = value;
            }
        }

        /// <summary>
        /// Gets or sets the document modification detection signature.
        /// </summary>
        /// <value>The document modification detection signature.</value>
        public PdfSignature DocMPD
        {
            get
            {
                var signature = (PdfDictionary)Get(DocMDPEntryInfo);
                return (signature != null) ? signature.GetOrCreateAttachedObject<PdfSignature>() : null;
            }

            set
            {
                Set(DocMDPEntryInfo, value != null ? value.Dictionary.IndirectOrSelf : null);
            }
        }

        /// <summary>
        /// Gets or sets the reader extensions.
        /// </summary>
        /// <value>The reader extensions.</value>
        public PdfSignature UR3
        {
            get
            {
                var signature = (PdfDictionary)Get(UR3EntryInfo);
                return (signature != null) ? signature.GetOrCreateAttachedObject<PdfSignature>() : null;
            }

            set
            {
                Set(UR3EntryInfo, value != null ? value.Dictionary.IndirectOrSelf : null);
            }
        }

        /// <summary>
        /// Gets or sets the usage rights.
        /// </summary>
        /// <value>The usage rights.</value>
        public PdfSignature UR
        {
            get
            {
                var signature = (PdfDictionary)Get(UREntryInfo);
                return (signature != null) ? signature.GetOrCreateAttachedObject<PdfSignature>() : null;
            }

            set
            {
                Set(UREntryInfo, value != null ? value.Dictionary.IndirectOrSelf : null);
            }
        }

        /// <summary>
        /// Gets the Perms entry.
        /// </summary>
        /// <param name="entryInfo">The entry info.</param>
        /// <returns>The value specified by <paramref name="entryInfo" />, or <see langword="null" /> if it does not exist.</returns>
        private PdfBasicObject Get(PdfDictionaryEntryInfo entryInfo)
        {
            var dictionary = Perms;
            return dictionary != null ? dictionary[entryInfo] : null;
        }

        /// <summary>
        /// Sets the Perms entry.
        /// </summary>
        /// <param name="entryInfo">The entry info.</param>
        /// <param name="value">The value.</param>
        private void Set(PdfDictionaryEntryInfo entryInfo, PdfBasicObject value)
        {
            if (value == null)
            {
                var dictionary = Perms;
                if (dictionary == null)
                {
                    return;
                }

                if (dictionary.Remove(entryInfo.Key) && dictionary.Count == 0)
                {
                    document.CatalogDictionary.Remove(PermsEntryInfo.Key);
                }
            }
            else
            {
                var dictionary = Perms;
                if (dictionary == null)
                {
                    Perms = dictionary = PdfDictionary.Create(1);
                }

                dictionary[entryInfo] = value;
            }
        }
    }
}
