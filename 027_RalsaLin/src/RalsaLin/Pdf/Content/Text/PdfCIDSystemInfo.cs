/*
 * Wraps a CIDSystemInfo dictionary and exposes its registry, ordering and supplement as plain
 * values, stored as ASCII literal strings and an integer. Instances are reached through the
 * dictionary's attached object, using the factory registered by the static constructor, or built
 * by Create, which makes the new dictionary deep read-only. Two collections are compatible when
 * registry and ordering match, whatever their supplements. An Adobe registry with one of four
 * orderings maps to a predefined ToUnicode CMap name.
 */
using System.Diagnostics;
using System.Globalization;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    internal sealed class PdfCIDSystemInfo : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RegistryEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OrderingEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SupplementEntryInfo;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        internal sealed override PdfBasicCollection Source => dictionary;

        internal sealed override PdfDictionary Dictionary => dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString RegistryEntry
        {
            get
            {
                return dictionary.GetValue<PdfString>(RegistryEntryInfo);
            }
            set
            {
                dictionary[RegistryEntryInfo] = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString OrderingEntry
        {
            get
            {
                return dictionary.GetValue<PdfString>(OrderingEntryInfo);
            }
            set
            {
                dictionary[OrderingEntryInfo] = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfInteger SupplementEntry
        {
            get
            {
                return dictionary.GetValue<PdfInteger>(SupplementEntryInfo);
            }
            set
            {
                dictionary[SupplementEntryInfo] = value;
            }
        }

        /// <summary>
        /// Decoded as ASCII from the Registry string entry; the private setter is used only while
        /// Create builds the object.
        /// </summary>
        public string Registry
        {
            get
            {
                return RegistryEntry.ToString(PdfEncoding.ASCII);
            }
            private set
            {
                RegistryEntry = PdfString.Create(value, PdfEncoding.ASCII, PdfStringForm.Literal);
            }
        }

        public string Ordering
        {
            get
            {
                return OrderingEntry.ToString(PdfEncoding.ASCII);
            }
            private set
            {
                OrderingEntry = PdfString.Create(value, PdfEncoding.ASCII, PdfStringForm.Literal);
            }
        }

        /// <summary>
        /// Read from the integer Supplement entry.
        /// </summary>
        public int Supplement
        {
            get
            {
                return SupplementEntry.Value;
            }
            private set
            {
                SupplementEntry = PdfInteger.Create(value);
            }
        }

        /// <summary>
        /// Picks the predefined UCS-2 ToUnicode CMap for the character collection; for example,
        /// Registry Adobe with Ordering Japan1 gives Adobe_Japan1_UCS2. Any other registry, or an
        /// Adobe ordering other than the four listed, gives Unknown.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPredefinedToUnicodeCMapName ToUnicodeCMapName
        {
            get
            {
                if (Registry == "Adobe")
                {
                    switch (Ordering)
                    {
                        case "GB1":
                            return PdfPredefinedToUnicodeCMapName.Adobe_GB1_UCS2;
                        case "CNS1":
                            return PdfPredefinedToUnicodeCMapName.Adobe_CNS1_UCS2;
                        case "Japan1":
                            return PdfPredefinedToUnicodeCMapName.Adobe_Japan1_UCS2;
                        case "Korea1":
                            return PdfPredefinedToUnicodeCMapName.Adobe_Korea1_UCS2;
                    }
                }
                return PdfPredefinedToUnicodeCMapName.Unknown;
            }
        }

        /// <summary>
        /// Besides the entry rules, registers a factory that builds this wrapper from a dictionary,
        /// which is how GetOrCreateAttachedObject&lt;PdfCIDSystemInfo&gt; reaches the private
        /// constructor.
        /// </summary>
        static PdfCIDSystemInfo()
        {
            RegistryEntryInfo = new PdfDictionaryEntryInfo("Registry", PdfValueTypes.String, 276, PdfVersion.PDF_1_0, PdfValueOptions.Required, default(PdfValueOptions?));
            OrderingEntryInfo = new PdfDictionaryEntryInfo("Ordering", PdfValueTypes.String, 277, PdfVersion.PDF_1_0, PdfValueOptions.Required, default(PdfValueOptions?));
            SupplementEntryInfo = new PdfDictionaryEntryInfo("Supplement", PdfValueTypes.Number, 277, PdfVersion.PDF_1_0, PdfValueOptions.Required, default(PdfValueOptions?));
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfCIDSystemInfo>((PdfDictionary dictionary) => new PdfCIDSystemInfo(dictionary)));
        }

        /// <summary>
        /// Attaches this wrapper to the dictionary so that later lookups on it return the same
        /// instance.
        /// </summary>
        private PdfCIDSystemInfo(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            this.dictionary.AttachedObject = this;
        }

        /// <summary>
        /// Fills a three-entry dictionary through the private setters, then makes it deep read-only
        /// so the result cannot be edited afterwards.
        /// </summary>
        internal static PdfCIDSystemInfo Create(string registry, string ordering, int supplement)
        {
            PdfCIDSystemInfo systemInfo = new PdfCIDSystemInfo(PdfDictionary.Create(3))
            {
                Registry = registry,
                Ordering = ordering,
                Supplement = supplement
            };
            systemInfo.dictionary.SetDeepReadOnly();
            return systemInfo;
        }

        /// <summary>
        /// Compares only the raw Registry and Ordering entries, so the supplement is ignored:
        /// Adobe-Japan1-2 and Adobe-Japan1-6 count as compatible.
        /// </summary>
        internal bool IsCompatible(PdfCIDSystemInfo other)
        {
            return RegistryEntry.Equals(other.RegistryEntry) && OrderingEntry.Equals(other.OrderingEntry);
        }

        /// <summary>
        /// Wraps a copy of the dictionary made by Clone(true) rather than this dictionary itself,
        /// so the result is a separate instance.
        /// </summary>
        internal PdfCIDSystemInfo Clone()
        {
            return dictionary.Clone(true).GetOrCreateAttachedObject<PdfCIDSystemInfo>();
        }

        /// <summary>
        /// Formats as registry-ordering-supplement, such as Adobe-Japan1-2, using invariant culture
        /// so the number gets no locale formatting.
        /// </summary>
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "{0}-{1}-{2}", Registry, Ordering, Supplement);
        }
    }
}
