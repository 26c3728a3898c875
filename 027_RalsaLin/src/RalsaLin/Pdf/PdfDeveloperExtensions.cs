/*
 * Wraps a PDF dictionary holding a base version name and an extension level as a typed object. The
 * static constructor registers a factory that builds this wrapper from a dictionary. Both
 * constructors run through the private one, which attaches the wrapper to its dictionary. The
 * properties read and write the dictionary entries directly, so nothing is cached beside the
 * dictionary.
 */
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    /// <summary>
    /// Represents an ISO 32000-2 “developer_extensions” dictionary whose purpose is to enable developers to
    /// identify the base version of PDF and the level of extension beyond that base version.
    /// </summary>
    internal sealed class PdfDeveloperExtensions : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfName ADBEName = PdfName.Intern("ADBE");
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BaseVersionEntryInfo = new PdfDictionaryEntryInfo("BaseVersion", PdfValueTypes.Name, (PdfConformance)116, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Direct);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ExtensionLevelEntryInfo = new PdfDictionaryEntryInfo("ExtensionLevel", PdfValueTypes.Number, (PdfConformance)116, PdfVersion.PDF_1_0, PdfValueOptions.Required | PdfValueOptions.Direct);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        static PdfDeveloperExtensions()
        {
            // Runs once, before the type's first use, so dictionaries seen after that point can be
            // wrapped by the registered factory.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfDeveloperExtensions>(dictionary => new PdfDeveloperExtensions(dictionary)));
        }

        private PdfDeveloperExtensions(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Attaching the wrapper to the dictionary links the two, so both can be found from
            // either side.
            this.dictionary.AttachedObject = this;
        }

        public PdfDeveloperExtensions(PdfVersion baseVersion, int extensionLevel)
            : this(PdfDictionary.Create(internalCapacity: 2))
        {
            this.BaseVersion = baseVersion;
            this.ExtensionLevel = extensionLevel;
        }

        internal override PdfBasicCollection Source => this.dictionary;

        internal override PdfDictionary Dictionary => this.dictionary;

        /// <summary>
        /// Gets or sets “BaseVersion” entry.
        /// </summary>
        public PdfVersion BaseVersion
        {
            // Expects the entry to be present and to map to a known version; if GetEnum yields a
            // null result, reading .Value throws.
            get => PdfEnum.GetEnum<PdfVersion>((PdfName)this.dictionary[BaseVersionEntryInfo]!)!.Value;
            set => this.dictionary[BaseVersionEntryInfo] = PdfEnum.GetName(value);
        }

        /// <summary>
        /// Gets or sets “ExtensionLevel” entry.
        /// </summary>
        public int ExtensionLevel
        {
            get => this.dictionary.GetValue<PdfInteger>(ExtensionLevelEntryInfo)!.Value;
            // Stores the level as an integer object, replacing any earlier value.
            set => this.dictionary[ExtensionLevelEntryInfo] = PdfInteger.Create(value);
        }
    }
}
