/*
 * Wraps a PDF CIDSystemInfo dictionary and exposes its Registry, Ordering and Supplement entries
 * as typed values. Instances are made in one of two ways. Create builds a new dictionary, fills it
 * and then freezes it. The registered factory wraps an existing dictionary on demand through
 * GetOrCreateAttachedObject. Each wrapper attaches itself to its dictionary, so later lookups of
 * the same dictionary return the same object. The string values are read and written as ASCII
 * literal strings. ToUnicodeCMapName maps Adobe registry/ordering pairs to predefined UCS-2 CMaps.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Office.Pdf.Properties;
using RalsaLin.Office.Diagnostics;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Resources;
using RalsaLin.Office.Pdf.Text;
using RalsaLin.Office.Text;
using RalsaLin.Office.Text.Unicode;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    ///     Represents a CIDSystemInfo dictionary structure representing information on the generation of a CMap or CIDFont.
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    internal sealed class PdfCIDSystemInfo : PdfObject
    {
        /// <summary>
        /// Static descriptors for the three required entries: each gives the key, the allowed value
        /// type and the required flag, and the private typed accessors below read and write through
        /// them.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RegistryEntryInfo = new PdfDictionaryEntryInfo(
            "Registry", Pdf.Objects.PdfValueTypes.String, 276,
            PdfVersion.PDF_1_0, PdfValueOptions.Required
            );
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OrderingEntryInfo = new PdfDictionaryEntryInfo(
            "Ordering", Pdf.Objects.PdfValueTypes.String, 277,
            PdfVersion.PDF_1_0, PdfValueOptions.Required
            );
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo SupplementEntryInfo = new PdfDictionaryEntryInfo(
            "Supplement", Pdf.Objects.PdfValueTypes.Number, 277,
            PdfVersion.PDF_1_0, PdfValueOptions.Required
            );

        /// <summary>
        /// The underlying PDF dictionary; both Source and Dictionary return this same instance.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        
        internal sealed override PdfBasicCollection Source
        {
            get { return dictionary; }
        }

        internal sealed override PdfDictionary Dictionary
        {
            get { return dictionary; }
        }
        

        /// <summary>
        /// The values are assigned through the private setters while the new three-entry dictionary
        /// is still writable, and only then is SetDeepReadOnly applied, so the order of these steps
        /// matters.
        /// </summary>
        internal static PdfCIDSystemInfo Create(string registry, string ordering, int supplement)
        {
            var result = new PdfCIDSystemInfo(PdfDictionary.Create(3))
                             {
                                 Registry = registry,
                                 Ordering = ordering,
                                 Supplement = supplement
                             };
            result.dictionary.SetDeepReadOnly();
            return result;
        }

        /// <summary>
        /// Registering the factory lets GetOrCreateAttachedObject&lt;PdfCIDSystemInfo&gt; wrap any
        /// dictionary, for example when PdfEmbeddedCMap reads its CIDSystemInfo entry.
        /// </summary>
        static PdfCIDSystemInfo()
        {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(dictionary => new PdfCIDSystemInfo(dictionary))
                );
        }

        private PdfCIDSystemInfo(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Storing this as the attached object is what lets the dictionary hand back this
            // wrapper instead of creating a second one.
            this.dictionary.AttachedObject = this;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString RegistryEntry
        {
            get { return dictionary.GetValue<PdfString>(RegistryEntryInfo); }
            set { dictionary[RegistryEntryInfo] = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString OrderingEntry
        {
            get { return dictionary.GetValue<PdfString>(OrderingEntryInfo); }
            set { dictionary[OrderingEntryInfo] = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfInteger SupplementEntry
        {
            get { return dictionary.GetValue<PdfInteger>(SupplementEntryInfo); }
            set { dictionary[SupplementEntryInfo] = value; }
        }

        public string Registry
        {
            // The getter assumes the entry is present and decodes its bytes as ASCII; the setter
            // always writes a literal-form string.
            get { return RegistryEntry.ToString(PdfEncoding.ASCII); }
            private set { RegistryEntry = PdfString.Create(value, PdfEncoding.ASCII, PdfStringForm.Literal); }
        }
        public string Ordering
        {
            get { return OrderingEntry.ToString(PdfEncoding.ASCII); }
            private set { OrderingEntry = PdfString.Create(value, PdfEncoding.ASCII, PdfStringForm.Literal); }
        }
        public int Supplement
        {
            get { return SupplementEntry.Value; }
            private set { SupplementEntry = PdfInteger.Create(value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfPredefinedToUnicodeCMapName ToUnicodeCMapName
        {
            get
            {
                // Only the Adobe registry is recognised; for example, Registry "Adobe" with
                // Ordering "Korea1" yields Adobe_Korea1_UCS2, while any other registry or ordering
                // yields Unknown.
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

        internal bool IsCompatible(PdfCIDSystemInfo other)
        {
            // Compares only the Registry and Ordering entries and ignores Supplement, so
            // Adobe-Japan1-2 and Adobe-Japan1-6 count as compatible.
            return RegistryEntry.Equals(other.RegistryEntry) && OrderingEntry.Equals(other.OrderingEntry);
        }

        internal PdfCIDSystemInfo Clone()
        {
            // Deep-clones the dictionary and then wraps the copy through the registered factory,
            // so the result is a separate object from this one.
            return dictionary.Clone(true).GetOrCreateAttachedObject<PdfCIDSystemInfo>();
        }


        public override string ToString()
        {
            // Produces the Registry-Ordering-Supplement form, for example "Adobe-GB1-5", using
            // invariant culture so the number format does not depend on locale.
            return string.Format(CultureInfo.InvariantCulture, "{0}-{1}-{2}", Registry, Ordering, Supplement);
        }
    }
}
